' Register-level control for a bar front-end board. Properties turn requested settings into bit
' fields of hardware registers through SetRegBits and RegImage. These settings include slider
' direction, isolation and ground routing, ELG pin choice, clamp voltages, aux bias, gain selects
' and head channel. Most setters keep the requested value in a backing field, so getters answer
' without touching hardware. Feature flags live as a hex string in an interface EEPROM field and
' are parsed on every query. AuxBiasEnable reads ELGPins and AuxDAC, zeroing a pair's DACs while
' it switches. ELGPins goes through SafeSwitch unless DirectMode is set. DeviceType chooses which
' channel object the channel manager uses for DC work.
Imports Quasi97.DEBUG
Imports System.Math
Imports System.Globalization
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports NLog

<ComVisible(True), ClassInterface(ClassInterfaceType.AutoDual)>
Partial Public Class cls2xBarG3
    Inherits clsDefTConfig


    Public AUXPOINTCURRENTMAX As Single
    Public AUXPOINTVOLTAGEMAX As Single
    Public curpage As Short

    Private Const ErrModID As String = "cls2xBarG3: "
    ''' <summary>
    ''' Full scale of the 16-bit aux DACs; AuxDAC clamps codes to it and also passes it as the write
    ''' mask for the whole DAC word.
    ''' </summary>
    Private Const DFHISODACSTEPS As Integer = 65535
    ''' <summary>
    ''' Upper bound of the 8-bit mux address that MuxAddr writes into the low byte of VClampDACREG.
    ''' </summary>
    Private Const VCLAMPDACSTEPS As Integer = 255
    Private Const DEFPAGE As Integer = 3

    ''' <summary>
    ''' Bounds and scale for ClampVoltage, which splits this span into 255 DAC steps; they must be
    ''' set before ClampVoltage is written.
    ''' </summary>
    Public MINCLAMPVOLTAGE As Single
    Public MAXCLAMPVOLTAGE As Single

    Private _BarInterfEE As EEFrEnd

    Private WithEvents CustomStressEvts As clsCustomStress

    Private WithEvents QuasiEvents As QuasiCls

    Public ConfigPulseBiasON As Single
    Public ConfigPulseBiasOFF As Single

    Private _PreampIC As clsPreampControl

    '******************** 2xBar Preamp properties ********************
    Public ConfigPulseBiasPercent As Single
    ''' <summary>
    ''' MinELGClampV to MaxELGClampV is the 0–5 V range AuxClampVoltage validates against, giving
    ''' steps of 5/255 V (about 19.6 mV).
    ''' </summary>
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

    ''' <summary>
    ''' EEPROM handles; RDEEprom feeds ACInputTermination and ACRNominal, WREEprom feeds PreampChip
    ''' and Bar2xWriterEE.
    ''' </summary>
    Public G2EEprom As EEI2C
    Public WREEprom As EEI2C
    Public RDEEprom As EEI2C
    Public PREEprom1 As EEI2C
    Public PREEprom2 As EEI2C
    Public EESplitter As EEI2C


    Private IndexBT As Short
    Private IntermediateBoardMarker As Integer
    '***************************************************************************
    '******************** 2xBar Preamp methods ********************

    Private DacoffsWaitTime As Single
    Private DacOffsNumPoints As Short
    ''' <summary>
    ''' AuxBiasEnable reads this after each SetRegBits call and, when any read was True, waits
    ''' before restoring the pair's DACs.
    ''' </summary>
    Private RegisterChanged As Boolean
    Public mvarHeadSelect As Short
    Public ACGainof6xMux As Single

    ''' <summary>
    ''' Multiplied by 64 in AuxBiasEnable, so a value of 1 adds bit 6 to both the mask and the value
    ''' written to Gen3Regstr2 or Gen3Regstr3.
    ''' </summary>
    Public AutoRefLoadOFF As Short    'controls the way Data is written to Dacs

    Private DoNotResetDCGAin As Boolean

    Public LowGainExcludeCurOffsetComp As Boolean

    Public CurGNDOffset0 As Single
    Public CurGNDOffset1 As Single

    Public DisableTheWriter As Boolean
    Public SkipProbeCardRead As Boolean
    Public DisableSenseRescompforCalibration As Boolean
    Public DiagADCOverride As Boolean

    Public mvarSettingsProgrammed As Boolean

    ''' <summary>
    ''' Setting this also sets CurHdw.SkipSerialComm to the same value; while True, AuxBiasEnable
    ''' skips its settle delay.
    ''' </summary>
    Public Property SettingsProgrammed() As Boolean
        Get
            Return mvarSettingsProgrammed
        End Get
        Set(ByVal value As Boolean)
            mvarSettingsProgrammed = value
            modMain.CurHdw.SkipSerialComm = value
        End Set
    End Property
    Private SafeSwitchrunning As Boolean
    <Obsolete()> Public BoardType As Short
    Public ReprogramRegisters As Boolean

    Public auxBS As clsAuxBias
    Public elgBS As clsAuxBias
    Public RDChan As clsRDChannel
    Public WRChan As clsWRChannel
    Public AuxChan As clsAuxChannel
    Public ELGAChan As clsAuxChannel
    Public ELGbChan As clsAuxChannel
    Public ELGcChan As clsAuxChannel
    Public ELGdChan As clsAuxChannel

    Public _DeviceType As Short

    ''' <summary>
    ''' The setter points ChanMan.DCChannel at the channel object for the device type; an unmatched
    ''' value leaves DCChannel as it was but is still stored. WRSrc is refreshed from WRChan on
    ''' every set, so WRChan must exist first.
    ''' </summary>
    Public Property DeviceType() As Short
        Get
            Return _DeviceType
        End Get
        Set(ByVal value As Short)
            Dim block As Short = value
            Select Case block
                Case Quasi97.DeviceType.RD
                    ChanMan.DCChannel = RDChan
                Case Quasi97.DeviceType.WR
                    ChanMan.DCChannel = WRChan
                Case Quasi97.DeviceType.AUX
                    ChanMan.DCChannel = AuxChan
                Case Quasi97.DeviceType.ELG
                    ChanMan.DCChannel = ELGAChan
                Case Quasi97.DeviceType.ELGb
                    ChanMan.DCChannel = ELGbChan
                Case Quasi97.DeviceType.ELGc
                    ChanMan.DCChannel = ELGcChan
                Case Quasi97.DeviceType.ELGd
                    ChanMan.DCChannel = ELGdChan
            End Select
            ChanMan.WRSrc = WRChan.Src
            _DeviceType = value
        End Set
    End Property

    Private _UseQSTADC As Boolean
    ''' <summary>
    ''' Returns True when power loss is detected. This happens only with power on, hardware present
    ''' and bit 4 of register 73 reading 0, and the user is then shown a message naming the board.
    ''' In every other case it returns False.
    ''' </summary>
    Public Function PowerMonitor(bnum As Integer) As Boolean
        If Not PowerIsOn Then
            PowerMonitor = False
        ElseIf Not modMain.CurHdw.Present Then
            PowerMonitor = False
        Else
            PowerMonitor = GetRegBits(73, 1 << 4) = 0
            If PowerMonitor Then
                modMain.gUserMsgBox("Power loss has been detected on board #" & CStr(bnum), MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical, "Quasi 97", 0)
            End If
        End If
    End Function
    Public Property UseQSTADC() As Boolean
        Get
            Return _UseQSTADC
        End Get
        Set(ByVal value As Boolean)
            _UseQSTADC = value
        End Set
    End Property

    Private _EnableCheckContact As Boolean

    ''' <summary>
    ''' Remaps request bits onto ISOBIAS2REG: bit 1→4, bit 4→5, bit 5→6, bit 2→3, bit 6→11, and bit
    ''' 3→7 when SliderType is Up, else →8. Example: value &amp;H12 (bits 1 and 4) writes &amp;H30.
    ''' Every other masked bit is cleared. SliderType is read here but not re-applied when it
    ''' changes later.
    ''' </summary>
    Public Property ISOGroundOutputs As Short
        Get
            Return _ISOGroundOutputs
        End Get
        Set(ByVal value As Short)
            Dim bm As Short = 0
            If (value And 2) <> 0 Then bm = bm Or 1 << 4
            If (value And 1 << 4) <> 0 Then bm = bm Or 1 << 5
            If (value And 1 << 5) <> 0 Then bm = bm Or 1 << 6
            If (value And 1 << 2) <> 0 Then bm = bm Or 1 << 3
            If (value And 1 << 6) <> 0 Then bm = bm Or 1 << 11
            If (value And 1 << 3) <> 0 Then
                If SliderType = SliderMode.Up Then
                    bm = bm Or 1 << 7
                Else
                    bm = bm Or 1 << 8
                End If
            End If
            SetRegBits(REGS.ISOBIAS2REG, 1 << 3 Or 1 << 4 Or 1 << 5 Or 1 << 6 Or 1 << 7 Or 1 << 8 Or 1 << 11, bm)
            _ISOGroundOutputs = value
        End Set
    End Property
    Private _ISOGroundOutputs As Short

    ''' <summary>
    ''' On Gen3B, request bits 4, 5 and 1 map to Gen3Regstr3 bits 9, 10 and 11, and bit 2 maps to
    ''' Gen3Regstr2 bit 9. They are written inverted, so a requested return clears its bit; e.g.
    ''' value &amp;H10 leaves bits 10 and 11 set and bit 9 clear. On older boards only bit 9 exists
    ''' in each register, and either bit 4 or bit 5 clears it in Gen3Regstr3.
    ''' </summary>
    Public Property ISOGroundReturns As Short
        Get
            Return _ISOGroundReturns
        End Get
        Set(ByVal value As Short)
            If Gen3B Then
                Dim set1 As Short = 0
                Dim set2 As Short = 0
                If (value And 1 << 4) <> 0 Then
                    set1 = set1 Or 1 << 9
                End If
                If (value And 1 << 5) <> 0 Then
                    set1 = set1 Or 1 << 10
                End If
                If (value And 2) <> 0 Then
                    set1 = set1 Or 1 << 11
                End If
                If (value And 1 << 2) <> 0 Then
                    set2 = 1 << 9
                End If
                SetRegBits(REGS.Gen3Regstr3, 1 << 9 Or 1 << 10 Or 1 << 11, Not set1)
                SetRegBits(REGS.Gen3Regstr2, 1 << 9, Not set2)
            Else
                Dim set1 As Short = 1 << 9
                Dim set2 As Short = 1 << 9
                If (value And 1 << 4) <> 0 Then
                    set1 = 0
                End If
                If (value And 1 << 5) <> 0 Then
                    set1 = 0
                End If
                If (value And 1 << 2) <> 0 Then
                    set2 = 0
                End If
                SetRegBits(REGS.Gen3Regstr3, 1 << 9, set1)
                SetRegBits(REGS.Gen3Regstr2, 1 << 9, set2)
            End If
            _ISOGroundReturns = value
        End Set
    End Property
    Private _ISOGroundReturns As Short

#Region "2xBar Gen 3 Properties"
    ''' <summary>
    ''' Pins are held per channel pair: blck2 clears the low bit of idx, and both entries of the
    ''' pair are stored at the end. Hardware is touched only when the value differs from the stored
    ''' one.
    ''' </summary>
    Default Public Property ELGPins(idx As eDACCHAN) As eELGPins
        Get
            Return _ELGPins(idx)
        End Get
        Set(ByVal value As eELGPins)
            Dim blck2 As Short = idx And Not 1S
            Dim current2 As Boolean = modMain.SysParams.FloatUnselectedChannels
            If _ELGPins(idx) <> value Then
                If Not SafeSwitchrunning Then
                    ' SafeSwitch gets the pair's current mode, both bias values and the enable
                    ' state; the new pins are stored only after it returns.
                    SafeSwitch(idx, value, _AuxBiasMode(idx), AuxBias(blck2), AuxBias(blck2 + 1), _AuxBiasEnable(idx))
                Else
                    ' In DirectMode, for pair 0/1 on Gen3B, Gen3Regstr2 bit 9 is set for none or
                    ' ELGB and cleared for ELGA. This happens only when unselected channels float.
                    If idx < 2 AndAlso Gen3B Then
                        Dim clr As Integer = CInt(1S << 9)
                        Select Case value
                            Case eELGPins.none, eELGPins.ELGB
                                If current2 Then
                                    SetRegBits(REGS.Gen3Regstr2, clr, clr)
                                End If
                            Case eELGPins.ELGA
                                If current2 Then
                                    SetRegBits(REGS.Gen3Regstr2, clr, clr And Not CInt(1S << 9))
                                End If
                        End Select
                    ElseIf idx >= 2 Then
                        ' For pair 2/3, an ELG choice clears DACGainSelect bit 13 and, when
                        ' floating, writes ELGgndMask into Gen3Regstr3 bits 9–11. RD sets all
                        ' three of those bits and then sets bit 13.
                        Dim clr As Integer = ELGgndMask(eELGPins.none)
                        If Gen3B Then
                            Select Case value
                                Case eELGPins.none, eELGPins.ELGA, eELGPins.ELGB, eELGPins.ELGC, eELGPins.ELGD
                                    SetRegBits(REGS.DACGainSelectRegister, 1 << 13, 0)
                                    If current2 Then
                                        SetRegBits(REGS.Gen3Regstr3, clr, ELGgndMask(value))
                                    End If
                                Case eELGPins.RD
                                    If current2 Then
                                        SetRegBits(REGS.Gen3Regstr3, clr, clr)
                                    End If
                                    ' Bits 8 and 9 are cleared in the same write that sets bit 13,
                                    ' then written back. The net change is bit 13 alone, but the
                                    ' register passes through a state with bits 8–9 clear.
                                    Dim savesid As Short = CShort(RegImage(REGS.DACGainSelectRegister) And (3 << 8))
                                    SetRegBits(REGS.DACGainSelectRegister, 1 << 13 Or 3 << 8, 1 << 13)
                                    SetRegBits(REGS.DACGainSelectRegister, 3 << 8, savesid)
                            End Select
                        Else
                            Select Case value
                                Case eELGPins.none, eELGPins.ELGA, eELGPins.ELGB, eELGPins.ELGC, eELGPins.ELGD
                                    SetRegBits(REGS.DACGainSelectRegister, 1 << 13, 0)

                                    If current2 Then
                                        SetRegBits(REGS.Gen3Regstr3, clr, ELGgndMask(value))
                                    End If
                                Case eELGPins.RD
                                    If current2 Then
                                        SetRegBits(REGS.Gen3Regstr3, clr, clr)
                                    End If
                                    Dim savesid As Short = CShort(RegImage(REGS.DACGainSelectRegister) And (3 << 8))
                                    SetRegBits(REGS.DACGainSelectRegister, 1 << 13 Or 3 << 8, 1 << 13)
                                    SetRegBits(REGS.DACGainSelectRegister, 3 << 8, savesid)
                            End Select
                        End If
                    End If
                End If
            End If
            _ELGPins(blck2) = value
            _ELGPins(blck2 + 1) = value
        End Set
    End Property

    ''' <summary>
    ''' While True, ELGPins writes its register bits at once instead of going through SafeSwitch, so
    ''' the pair's bias stays on while its pins are switched.
    ''' </summary>
    Public Property DirectMode As Boolean
        Get
            Return SafeSwitchrunning
        End Get
        Set(value As Boolean)
            SafeSwitchrunning = value
        End Set
    End Property

    Private _ISOMuxAddr As Short


    ''' <summary>
    ''' Read-modify-write of the hex feature field. Example: field "5", fbit 2, v True gives 7,
    ''' stored as "7" (uppercase hex, no leading zeros).
    ''' </summary>
    Friend Sub SetFeatureBit(fbit As Features, v As Boolean)
        Dim fvs As Long = Long.Parse(BarInterfEE.EEGetField(EEBarG3FLDS.brdFeatures), NumberStyles.HexNumber)
        If v Then
            fvs = fvs Or fbit
        Else
            fvs = fvs And (Not fbit)
        End If
        BarInterfEE.EESetField(EEBarG3FLDS.brdFeatures, fvs.ToString("X"))
    End Sub

    ''' <summary>
    ''' Indexed by pin value, the table gives the one bit among 9–11 to clear. Index 0, 3 or 5
    ''' returns &amp;HE00 (all three set), 1 returns &amp;HC00, 2 returns &amp;HA00, and 4 returns
    ''' &amp;H600. A pin value above 5 is outside the table.
    ''' </summary>
    Private Function ELGgndMask(p As eELGPins) As Short
        Dim fld As Short() = New Short() {0, 1 << 9, 1 << 10, 0, 1 << 11, 0}
        Return CShort((1 << 9 Or 1 << 10 Or 1 << 11) And Not fld(p))
    End Function
#End Region

    ''' <summary>
    ''' Both readers parse the EEPROM text with myCDbl and narrow it to Single.
    ''' </summary>
    Public ReadOnly Property ACInputTermination() As Single
        Get
            Return modMain.myCDbl(RDEEprom.EEGetField(EERDFLDS.brdInputTerm))
        End Get
    End Property

    Public ReadOnly Property ACRNominal() As Single
        Get
            Return modMain.myCDbl(RDEEprom.EEGetField(EERDFLDS.brdRNom))
        End Get
    End Property

    Public ReadOnly Property Bar2xWriterEE() As EEI2C
        Get
            Return WREEprom
        End Get
    End Property

    Public ReadOnly Property BarInterfEE() As EEFrEnd
        Get
            Return _BarInterfEE
        End Get
    End Property

    'No need to control this anymore.
    <Obsolete()>
    Property MRClampDuringWrite() As Boolean
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)
            SetRegBits(REGS.DACGainSelectRegister, (1 << 4) Or (1 << 5), 0)
        End Set
    End Property

    ''' <summary>
    ''' With power on, each mode writes a fixed mux code: Up writes 50 (&amp;H32), Down writes 84
    ''' (&amp;H54), and anything else writes 231 (&amp;HE7). It also raises the preamp event and
    ''' sets write-stop inversion. With power off, only the stored mode changes. CByte makes values
    ''' outside 0–255 throw.
    ''' </summary>
    Public Property SliderType As Short
        Get
            Return _SliderType
        End Get
        Set(ByVal value As Short)
            If PowerIsOn Then
                Select Case value

                    Case SliderMode.Up
                        MuxAddr = 1 << 5 Or 1 << 4 Or 2

                        PreampIC.RaisePreampEvent("SelectUP")
                        Synth.WriteStopInvert = False

                    Case SliderMode.Down
                        MuxAddr = CInt(1 << 6 Or 1 << 4 Or 1 << 2)

                        PreampIC.RaisePreampEvent("SelectDOWN")
                        Synth.WriteStopInvert = True

                    Case Else
                        MuxAddr = 1 << 7 Or 1 << 6 Or 1 << 5 Or 1 << 2 Or 1 << 1 Or 1 << 0
                        PreampIC.RaisePreampEvent("SelectDOWN")
                        Synth.WriteStopInvert = True

                End Select
                ' Assigns WriteStopPolarity to itself so that its setter runs again after
                ' WriteStopInvert has changed.
                Synth.WriteStopPolarity = Synth.WriteStopPolarity
            End If
            _SliderType = CType(CByte(value), SliderMode)
        End Set
    End Property

    Private _SliderType As SliderMode

    <Obsolete("Use CheckFeatureBit")>
    Public ReadOnly Property FeatureVector() As Short
        Get
            Return Int16.Parse(_BarInterfEE.EEGetField(EEBarG3FLDS.brdFeatures), NumberStyles.HexNumber)
        End Get
    End Property

    <ComVisible(False)>
    Public Function CheckFeatureBit(fbit As Long) As Boolean
        Return (Int64.Parse(_BarInterfEE.EEGetField(EEBarG3FLDS.brdFeatures), NumberStyles.HexNumber) And fbit) = fbit
    End Function

    ''' <summary>
    ''' The pin multiplexer board, set by the option that drives it; Nothing when the bar has none.
    ''' </summary>
    <ComVisible(False)> Public PinMux As iPinMuxControl
    Public ReadOnly Property PinMuxPresent() As Boolean
        Get
            Return PinMux IsNot Nothing
        End Get
    End Property

    ''' <summary>
    ''' The getter reads the low byte of the VClampDACREG image rather than _MuxAddr. The 255 mask
    ''' keeps the setter off bits 12–13, which AuxBiasEnable drives in the same register.
    ''' </summary>
    Public Property MuxAddr() As Short
        Get
            Return RegImage(REGS.VClampDACREG) And &HFF
        End Get
        Set(ByVal value As Short)
            If value > VCLAMPDACSTEPS Then value = VCLAMPDACSTEPS
            If value < 0 Then value = 0
            SetRegBits(REGS.VClampDACREG, 255, value)
            _MuxAddr = value
        End Set
    End Property

    ''' <summary>
    ''' Keeps six bits: Not (Not 63) is 63. Bits 0–2 go to register bits 0–2 and bits 4–5 shift to
    ''' bits 9–10, while bit 3 is kept only in the getter. Example: 53 (&amp;H35) writes &amp;H605.
    ''' </summary>
    Public Property ISOMuxAddr As Short
        Get
            Return _ISOMuxAddr
        End Get
        Set(ByVal value As Short)
            _ISOMuxAddr = value And Not (Not 63S)

            SetRegBits(REGS.ISOBIAS2REG, (1 << 10 Or 1 << 9) Or (1 << 2 Or 1 << 1 Or 1 << 0), (_ISOMuxAddr And 7) Or ((_ISOMuxAddr And 48) >> 4 << 9))
        End Set
    End Property

    ''' <summary>
    ''' Channels 0–1 use the dfh register, others ELG1REG. Bit 3 is active-low, so the getter
    ''' returns -1 (True) when the bit is clear, and any non-zero Value clears it.
    ''' </summary>
    Public Property AuxBiasOnInReadMode(chan As eDACCHAN) As Short
        Get
            Dim block As Short = CShort(IIf(chan <= 1, REGS.dfh, REGS.ELG1REG))
            AuxBiasOnInReadMode = Not (RegImage(block) And 1 << 3) <> 0
        End Get
        Set(ByVal Value As Short)
            Dim block As Short = CShort(IIf(chan <= 1, REGS.dfh, REGS.ELG1REG))
            If Value Then
                SetRegBits(block, 1 << 3, 0)
            Else
                SetRegBits(block, 1 << 3, 1 << 3)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Bits 10 and 14 are cleared to keep bias on during write and set to turn it off. The getter
    ''' returns the flag kept on CurHdw, not register contents.
    ''' </summary>
    Public Overrides Property BiasOnDuringWrite() As Boolean
        Get
            Return modMain.CurHdw.mvarBiasOnDuringWrite
        End Get
        Set(ByVal Value As Boolean)
            If Value Then
                SetRegBits(REGS.DACGainSelectRegister, 1 << 10, 0)
                SetRegBits(REGS.DACGainSelectRegister, 1 << 14, 0)
            Else
                SetRegBits(REGS.DACGainSelectRegister, 1 << 10, 1 << 10)
                SetRegBits(REGS.DACGainSelectRegister, 1 << 14, 1 << 14)
            End If
            modMain.CurHdw.mvarBiasOnDuringWrite = Value
        End Set
    End Property

    ''' <summary>
    ''' A channel flagged with bad contact reads as disabled even when enabled was requested; AuxDAC
    ''' uses this getter, so such channels get the midpoint code.
    ''' </summary>
    Public Overrides Property ChannelEnabled(Chan0based As Short) As Boolean
        Get
            Return _ChannelEnabled(Chan0based) And Not isBadContact(Chan0based)
        End Get
        Set(ByVal value As Boolean)
            _ChannelEnabled(Chan0based) = value
        End Set
    End Property

    Private _ClampVoltage As Single
    Private _SelectChannel As Short

    Private _MRClampDuringWrite As Boolean
    Private _MuxAddr As Short

    Private _ReadBias As Short

    Private _ServoMode As Boolean
    Private AuxBiasON_sid As Short
    Private ELGBiasON_SID As Short
    Private AuxBiasBoth_sid As Short
    Private ELGBiasBoth_SID As Short
    Private MuxSelect_SID As Short
    Private ELGPinSelect_SID As Short
    Private ResistanceGainSelect_SID As Short
    Private AmplitudeGainSelect_SID As Short
    Private Gen3ADCSelect_SID As Short
    Private PulseBias_SID As Integer
    Private PulseBiasON_SID As Integer
    Private PulseBiasOFF_SID As Integer
    Private PulseBiasPercent_SID As Integer
    Private CurrentResistanceGain As Short
    Private CurrentAmplitudeGain As Short
    Private _ResGainSelect As Short
    Private _AmpGainSelect As Short
    Private _GainSet As Short

    ''' <summary>
    ''' Quantizes to 255 steps of clamp DAC 0 and stores the value actually reachable. Example: with
    ''' a 0–5.1 V span, the step is 0.02 and 1.234 V gives code 62 and 1.24 V. Nothing changes if
    ''' validation fails.
    ''' </summary>
    Public Overrides Property ClampVoltage() As Single
        Get
            Return _ClampVoltage
        End Get
        Set(ByVal value As Single)
            If modMain.ValidateItem(Of Single)(value, "Clamp Voltage", New Single() {MINCLAMPVOLTAGE, MAXCLAMPVOLTAGE}) Then
                Dim dacv As Short
                Dim stepv As Single = (MAXCLAMPVOLTAGE - MINCLAMPVOLTAGE) / 255
                dacv = CShort((value - MINCLAMPVOLTAGE) / stepv)
                SetClampDACDirect(0, dacv)
                _ClampVoltage = dacv * stepv + MINCLAMPVOLTAGE
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter rounds to three decimals for indexes 0–4 and returns 0 otherwise.
    ''' </summary>
    Public Property AuxClampVoltage(AuxChan As Short) As Single
        Get
            If AuxChan >= 0 And AuxChan <= 4 Then
                Return CSng(Round(_ClampV(AuxChan), 3))
            Else
                Return 0
            End If
        End Get
        Set(ByVal Value As Single)
            Dim dacv As Short
            Dim stepv As Single
            Dim gndbit As Short
            Dim clampdac As Short
            Dim blck As Short = AuxChan And Not 1S
            ' Pair 0/1 drives clamp DAC 2 and pair 2/3 drives clamp DAC 3; the quantized voltage
            ' is stored for both channels of the pair.
            Select Case AuxChan
                Case 0, 1
                    clampdac = 2
                Case 2, 3
                    clampdac = 3
            End Select
            If modMain.ValidateItem(Of Single)(Value, "Aux Clamp Voltage", New Single() {MinELGClampV, MaxELGClampV}) Then
                stepv = (MaxELGClampV - MinELGClampV) / 255
                dacv = CShort((Value - MinELGClampV) / stepv)
                SetClampDACDirect(CByte(clampdac), dacv)
                Value = dacv * stepv + MinELGClampV
                _ClampV(blck) = Value
                _ClampV(blck + 1) = Value
                ' Bit 13 of the pair's register is set only for codes below 254, so it clears near
                ' the top of range. Example: 3.3 V gives code 168 (3.294 V) with the bit set.
                If dacv < 254 Then
                    gndbit = 1 << 13
                End If
                Select Case AuxChan
                    Case 0, 1
                        SetRegBits(REGS.Gen3Regstr2, 1 << 13, gndbit)
                    Case 2, 3
                        SetRegBits(REGS.Gen3Regstr3, 1 << 13, gndbit)
                End Select
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stores the value, applies it through GainSetRegister, and sets the limit that
    ''' AmplitudeGainSelect checks against; the current amplitude gain is not rechecked here.
    ''' </summary>
    Public Property ResistanceGainSelect() As Short
        Get
            Return _ResGainSelect
        End Get
        Set(ByVal value As Short)
            modMain.ValidateItem(Of Short)(value, "2xBar Gen3 Resistance Gain", New Short() {0, 4})
            _ResGainSelect = value
            GainSetRegister(_ResGainSelect)
        End Set
    End Property

    Public Property AmplitudeGainSelect() As Short
        Get
            Return _AmpGainSelect
        End Get
        Set(ByVal value As Short)
            ' Both gains are shifted by (g + 1) Mod 5, so 4 maps to 0 and always passes. Otherwise
            ' the amplitude index must not exceed the resistance index. Example: resistance 2
            ' gives a limit of 3; amplitude 3 maps to 4, fails, and 4 is stored instead. Negative
            ' values other than -1 are ignored, and nothing is written to hardware.
            If value >= 0 Then
                Dim ampidx As Short = CShort((value + 1) Mod 5)
                Dim residx As Short = CShort((_ResGainSelect + 1) Mod 5)
                If modMain.ValidateItem(Of Short)(ampidx, "2xBar Gen3 Amplitude Gain", New Short() {0, residx}) Then
                    _AmpGainSelect = value
                Else
                    _AmpGainSelect = 4
                End If
            ElseIf value = -1 Then
                _AmpGainSelect = -1
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only an exact "TI1984W" in the writer EEPROM selects the W part name; any other text selects
    ''' the plain one.
    ''' </summary>
    Public ReadOnly Property PreampChip() As String
        Get
            If WREEprom.EEGetField(EEBARWRITERFLDS.BRDPREAMP) = "TI1984W" Then
                Return "TISR1984W"
            Else
                Return "TISR1984"
            End If
        End Get
    End Property

    Public Property AuxBiasEnable(dacchan As eDACCHAN) As Short
        Get
            Return _AuxBiasEnable(dacchan)
        End Get
        Set(ByVal Value As Short)
            Dim pins, modebits As Integer
            Dim selbit As Integer
            Dim elgmask As Short
            Dim gen3bit As Short
            Dim floatunsel As Boolean = modMain.SysParams.FloatUnselectedChannels
            Try
                ' Only the low two bits of the channel are used; modebits becomes 5 (bits 0 and 2)
                ' in 5 V mode and 2 otherwise, and is written into bits 0–2.
                dacchan = CType(CShort(dacchan And 3), eDACCHAN)
                If _AuxBiasMode(dacchan) <> EAuxMode.mode5V Then
                    modebits = 2
                Else
                    modebits = 5
                End If
                If Gen3B Then
                    gen3bit = 1 << 12
                End If
                ' The normalized Value acts as a multiplier on the bits to write, so zero writes
                ' zeros into every masked bit and disables the pair.
                Value = UTILS.CLogic(Value <> 0)
                pins = ELGPins(dacchan)
                Dim pairidx As Integer = CShort(CShort(CShort(dacchan) >> 1) << 1)
                Dim savedac As Single() = New Single() {AuxDAC(CType(CShort(pairidx), eDACCHAN)), AuxDAC(CType(CShort(pairidx + 1), eDACCHAN))}
                Dim restoredac As Boolean = False
                ' When enabling while either DAC of the pair is above 10 mV, both are zeroed
                ' before the switch and restored after the settle delay.
                If Value <> 0 And (Abs(savedac(0)) > 0.01 Or Abs(savedac(1)) > 0.01) Then
                    AuxDAC(CType(CShort(pairidx), eDACCHAN)) = 0
                    restoredac = True
                    AuxDAC(CType(CShort(pairidx + 1), eDACCHAN)) = 0
                End If
                Dim changed As Boolean = False
                ' For pair 0/1, pins 2 sets VClampDACREG bits 12–13 before writing Gen3Regstr2
                ' with bit 7 clear. Other pins write Gen3Regstr2 first, with bit 7 set for pins 1,
                ' and clear bits 12–13 afterwards.
                If dacchan < 2 Then
                    If pins = 1 Then
                        selbit = 1 << 7
                    Else
                        selbit = 0
                    End If
                    If pins = 2 Then
                        SetRegBits(REGS.VClampDACREG, 1 << 12 Or 1 << 13, 1 << 12 Or 1 << 13)
                        changed = changed Or RegisterChanged
                        SetRegBits(REGS.Gen3Regstr2, 1 << 7 Or CShort(AutoRefLoadOFF * 64) Or 1 << 1 Or 1 << 2 Or 1 << 0, CShort(Value * CShort(CShort(AutoRefLoadOFF * 64) Or modebits Or 0)))
                        changed = changed Or RegisterChanged
                    Else
                        SetRegBits(REGS.Gen3Regstr2, 1 << 7 Or CShort(AutoRefLoadOFF * 64) Or 1 << 1 Or 1 << 2 Or 1 << 0, CShort(Value * CShort(CShort(AutoRefLoadOFF * 64) Or modebits Or selbit)))
                        ' With floating unselected channels, bit 9 follows the enable: it is set
                        ' when disabled and cleared when enabled.
                        If Value = 0 And floatunsel Then
                            SetRegBits(REGS.Gen3Regstr2, 1 << 9, 1 << 9)
                        ElseIf Value <> 0 And floatunsel Then
                            SetRegBits(REGS.Gen3Regstr2, 1 << 9, 0)
                        End If
                        changed = changed Or RegisterChanged
                        SetRegBits(REGS.VClampDACREG, 1 << 12 Or 1 << 13, 0)
                        changed = changed Or RegisterChanged
                    End If
                Else
                    ' For pair 2/3, pins select bit 7 (1), bit 8 (2), bit 12 on Gen3B only (4) or
                    ' bits 14–15 (5); any other pin value selects none.
                    If pins = 1 Then
                        selbit = 1 << 7
                    ElseIf pins = 2 Then
                        selbit = 1 << 8
                    ElseIf pins = 4 Then
                        selbit = gen3bit
                    ElseIf pins = 5 Then
                        selbit = -16384
                    End If
                    elgmask = CShort(1 << 7 Or 1 << 8 Or gen3bit Or -16384)
                    SetRegBits(REGS.Gen3Regstr3, elgmask Or CShort(AutoRefLoadOFF * 64) Or 1 << 1 Or 1 << 2 Or 1 << 0, CShort(Value * CShort(CShort(AutoRefLoadOFF * 64) Or modebits Or selbit)))
                    changed = RegisterChanged
                End If
                ' Waits only when some register bit really changed and the settings are not marked
                ' as already programmed.
                If changed And Not mvarSettingsProgrammed Then
                    modMain.HPDelay(0.01F)
                End If
                If restoredac Then
                    AuxDAC(CType(CShort(pairidx), eDACCHAN)) = savedac(0)
                    AuxDAC(CType(CShort(pairidx + 1), eDACCHAN)) = savedac(1)
                End If
                ' dacchan And 2 is 0 or 2, so the state is recorded for both channels of the pair.
                _AuxBiasEnable(dacchan And 2) = Value
                _AuxBiasEnable((dacchan And 2) + 1) = Value
            Catch ex As Exception
                modMain.ExceptionHandler("AuxBiasEnable", ex, ErrModID)
            End Try
        End Set
    End Property

    Public WriteOnly Property ReadBias(Optional ChanIDX As Short = 2) As Boolean
        Set(ByVal Value As Boolean)
            ' The channel index defaults to 2 when the caller gives none.
            ReadBiasNew(ChanIDX, Nothing) = Value
        End Set
    End Property

    Public Sub SetBias(ch As Short, v As Single)
        ' Goes to whichever channel object DeviceType last placed in ChanMan.DCChannel.
        modMain.ChanMan.DCChannel.Bias(ch) = v
    End Sub

    Public Property SelectChannel() As Short
        Get
            Return _SelectChannel
        End Get
        Set(ByVal value As Short)
            ' servobit is 1 outside servo mode, widening the mask to bits 0, 2 and 3. Channel 0
            ' then sets bit 2 and channel 1 sets bits 0 and 3, while in servo mode only bit 0
            ' toggles. Any non-zero value selects channel 1.
            Dim servobit As Short = CShort(IIf(_ServoMode, 0, 1))
            modMain.CurHdw.MRChannel = value
            _SelectChannel = value
            ' The queue index is reset before the register writes and HSACTLRegPush is called
            ' after them, so both writes go out in one push.
            modMain.CurHdw.HSACTLRegQueIndex = 0
            If value = 0 Then
                SetRegBits(REGS.DACGainSelectRegister, 1 Or CShort(servobit * 12), CShort(servobit * 4))
                If PreampIC IsNot Nothing Then
                    PreampIC.HeadSelect = 0
                End If
            Else
                SetRegBits(REGS.DACGainSelectRegister, 1 Or CShort(servobit * 12), 1 Or CShort(servobit * 8))
                If PreampIC IsNot Nothing Then
                    PreampIC.HeadSelect = 1
                End If
            End If
            modMain.CurHdw.HSACTLRegPush()
        End Set
    End Property

    Friend Property AuxDAC(chan As eDACCHAN) As Single
        Get
            Return _AuxDAC(chan And 3)
        End Get
        Set(ByVal Value As Single)
            ' Maps the voltage onto 0–65535 and clamps the result. For example, if AuxDacMaxVolt
            ' were 5, 1.0 V would give code 39322 and a stored 1.00006 V.
            Dim dacv As Integer = CInt((Value + AuxDacMaxVolt) * 65536 / 10)
            If dacv < 0 Then
                dacv = 0
            End If
            If dacv > DFHISODACSTEPS Then
                dacv = DFHISODACSTEPS
            End If
            ' The dfh1 bit of chan picks which ChannelEnabled flag gates the write. A disabled
            ' channel gets -32768, whose low 16 bits are &H8000, the midpoint code, written to
            ' register 41 + (chan And 3). The stored value still comes from the requested code.
            If (Not ChannelEnabled(0) And (chan And eDACCHAN.dfh1) = 0) Or ((chan And eDACCHAN.dfh1) = eDACCHAN.dfh1 And Not ChannelEnabled(1)) Then
                SetRegBits(CShort(41 + CShort(chan And 3)), DFHISODACSTEPS, -32768)
            Else
                SetRegBits(CShort(41 + CShort(chan And 3)), DFHISODACSTEPS, dacv)
            End If
            _AuxDAC(chan And 3) = 2 * AuxDacMaxVolt * dacv / 65536 - AuxDacMaxVolt
        End Set
    End Property

End Class

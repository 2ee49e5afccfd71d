' Drives a 2xBar Gen3 board through the low-level cls2xBarG3 object passed to New, and keeps the
' board settings the host sets or reads. New builds the read, write, aux and ELG measurement
' channels and announces them to the board interface. PowerON applies the stored clamp, gain and
' ADC settings and then calls ActivateBoard, while PowerOff disconnects the head through
' ConnectHead before powering down. ConnectHead reads feature bits from preamp EEPROM field &HB to
' decide which grounds, mux address, read biases and bias enables to change. EnableAuxPointStress
' registers named "2xBar" stress parameters, keeps their IDs in the *_SID fields and hooks
' CustomStressEvts, so RunStress and ValidateStressParam act on those IDs.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports Quasi97.Q97RootLib
Imports Quasi97
Partial Public Class cls2xBarHighLev
    Implements iConnectHead


    ''' <summary>
    ''' PowerON copies the inverse of this flag into the board's UseQSTADC, so setting it True turns
    ''' UseQSTADC off.
    ''' </summary>
    Public Use2xBarG3ADC As Boolean = False ' This allows calls to the G3 block to be routed to the QstBrd Methods

    ''' <summary>
    ''' HeadSelect adds this to the head's channel column and takes the sum mod 2, so 1 swaps
    ''' channels 0 and 1 and 0 leaves them as they are.
    ''' </summary>
    Friend OppositeChannel As Short  'This Variable is set to 1 when the Ext Systems use the opposite Channel 
    Private Const ErrModID As String = "cls2xBarHighLev"
    ''' <summary>
    ''' Low-level board object, set once in New. Nearly every method here works through it, so it
    ''' must not be Nothing.
    ''' </summary>
    Public obj2xG3LL As cls2xBarG3

    ''' <summary>
    ''' Assigning this WithEvents field in ConnectEventHandlers attaches the RunStress and
    ''' ValidateStressParam handlers below. Setting it to Nothing detaches them.
    ''' </summary>
    Private WithEvents CustomStressEvts As Quasi97.clsCustomStress
#Region "Gen3 properties moved from Ext Systems"

    Public Property ReadDiodeClampV() As Single
        Get
            Return _ReadDiodeClampV
        End Get
        Set(ByVal value As Single)
            _ReadDiodeClampV = value
        End Set
    End Property
    Private _ReadDiodeClampV As Single
    ''' <summary>
    ''' PowerON copies this into the board's AuxClampVoltage(0).
    ''' </summary>
    Public Property AuxClampV() As Single
        Get
            Return _AuxClampV
        End Get
        Set(ByVal value As Single)
            _AuxClampV = value
        End Set
    End Property
    'Set the Gen3 Aux clamp volts
    Private _AuxClampV As Single
    ''' <summary>
    ''' PowerON copies this into the board's AuxClampVoltage(2).
    ''' </summary>
    Public Property ELGClampV() As Single
        Get
            Return _ELGClampV
        End Get
        Set(ByVal value As Single)
            _ELGClampV = value
        End Set
    End Property
    Private _ELGClampV As Single
    ''' <summary>
    ''' Five gains in the same order as the resistance range labels registered in
    ''' EnableAuxPointStress, from +/-6.5V down to +/-100mV.
    ''' </summary>
    Public AvailableGains() As Single = New Single() {6500, 3000, 1000, 300, 100} ' Resistance Gains 
    ''' <summary>
    ''' Four ELG channels at indices 0 to 3. New creates and announces each one with the prefixes
    ''' EA- to ED-.
    ''' </summary>
    Public EChans() As cls2xBarG3.clsELGChan = New cls2xBarG3.clsELGChan(3) {}
    ' The card's read, 16-bit read, write and aux channels (made in New).
    Public RDChan As cls2xBarG3.clsReadChannelInt
    Public RDChan16 As cls2xBarG3.clsReadChannelDC
    Public WrChan As cls2xBarG3.clsWriteChannel
    Public AuxChan As cls2xBarG3.clsAuxChan
    '  - Enable to clamp the Write Triggers during write mode
    Private _MRClampDuringWrite As Boolean
    Public Property MRClampDuringWrite() As Boolean
        Get
            Return _MRClampDuringWrite
        End Get
        Set(ByVal value As Boolean)
            _MRClampDuringWrite = value
        End Set
    End Property

    '  - Low Gain Range to be used by Gen3 when QstHi Gain is Low
    Private _LowGainRange As Short
    ''' <summary>
    ''' PowerON writes this into the board's DCGainSelect as the starting range.
    ''' </summary>
    Public Property LowGainRange() As Short
        Get
            Return _LowGainRange
        End Get
        Set(ByVal value As Short)
            _LowGainRange = value
        End Set
    End Property

    '  - High Gain Range to be used by Gen3 when QstHi Gain is High
    Private _HighGainRange As Short
    Public Property HighGainRange() As Short
        Get
            Return _HighGainRange
        End Get
        Set(ByVal value As Short)
            _HighGainRange = value
        End Set
    End Property
#End Region

#Region "2xBarProperties and Methods Needed For Q97Base"
    ''' <summary>
    ''' This is the Default property, so indexing an instance directly, as obj(0), reads it. The
    ''' backing array holds two entries, indices 0 and 1, and any other index throws.
    ''' </summary>
    Default Public Property ReadBias(ByVal ch As Integer) As Single
        Get
            Return _ReadBias(ch)
        End Get
        Set(ByVal value As Single)
            _ReadBias(ch) = value
        End Set
    End Property
    Private _ReadBias(1) As Single
    ''' <summary>
    ''' Uses the same two-entry storage as ReadBias, indexed by channel 0 or 1.
    ''' </summary>
    Public Property WriteCurrent(ByVal ch As Integer) As Single
        Get
            Return _WriteCurrent(ch)
        End Get
        Set(ByVal value As Single)
            _WriteCurrent(ch) = value
        End Set
    End Property
    Private _WriteCurrent(1) As Single
    'Read and Write the aux 0 (U5) and aux 1 (U6) bias voltage
    Public Property AuxBias(ByVal ch As Integer) As Single
        Get
            Return _AuxBias(ch)
        End Get
        Set(ByVal value As Single)
            _AuxBias(ch) = value
        End Set
    End Property
    Public Property ELGBias(ByVal ch As Integer) As Single
        Get
            Return _ELGBias(ch)
        End Get
        Set(ByVal value As Single)
            _ELGBias(ch) = value
        End Set
    End Property
    ''' <summary>
    ''' Two-entry stores for each channel. The "Aux Bias All" and "ELG Bias All" stress handlers
    ''' read and write them by channel 0 and 1.
    ''' </summary>
    Private _AuxBias(1) As Single
    Private _ELGBias(1) As Single

    ''' <summary>
    ''' ConnectHead passes this value to CheckContact as the minimum bias whenever EEPROM feature
    ''' bit 0 is set.
    ''' </summary>
    Public Property VIBias() As Single
        Get
            Return _VIBias
        End Get
        Set(ByVal value As Single)
            _VIBias = value
        End Set
    End Property

    Private _VIBias As Single

#End Region
    ''' <summary>
    ''' Holds the last value given to the ConnectHead setter, which its getter returns.
    ''' </summary>
    Private _ConnectHead As Boolean
    ''' <summary>
    ''' IDs returned by RegisterStressParameter. EnableAuxPointStress sets them to -1 on unregister,
    ''' and RunStress and ValidateStressParam compare EventID against them.
    ''' </summary>
    Private AuxBiasON_sid As Short
    Private ELGBiasON_SID As Short
    Private AuxBiasBoth_sid As Short
    Private ELGBiasBoth_SID As Short
    Private MuxSelect_SID As Short
    Private ELGPinSelect_SID As Short
    Private ResistanceGainSelect_SID As Short
    Private AmplitudeGainSelect_SID As Short
    Private Gen3ADCSelect_SID As Short
    Private PulseBias_SID As Short
    Private PulseBiasON_SID As Short
    Private PulseBiasOFF_SID As Short
    Private PulseBiasPercent_SID As Short

    ''' <summary>
    ''' Registering first connects the event handlers, so the new parameters raise RunStress and
    ''' ValidateStressParam here. Unregistering removes the same names, sets the stored IDs to -1
    ''' and detaches the handlers last. Pulse parameters are added or removed only when the board
    ''' reports Gen3B. Exceptions go to ExceptionHandler, so a failure partway leaves whatever was
    ''' registered before it in place.
    ''' </summary>
    Public Overloads Sub EnableAuxPointStress(Optional ByRef DoRegister As Boolean = True)
        ' Add or remove the 2xBar stress parameters.
        Dim values() As String
        Dim stressParams As Quasi97.clsCustomStress = QST.CustomStressParameters
        With obj2xG3LL
            Try
                If DoRegister Then
                    ConnectEventHandlers()
                    ' Two-entry value array for the two enable switches, holding "0" and "1".
                    values = New String(1) {}
                    values(0) = CStr(0)
                    values(1) = CStr(1)


                    AuxBiasON_sid = stressParams.RegisterStressParameter("2xBar", "Aux Bias Enable", values, True, True)
                    ELGBiasON_SID = stressParams.RegisterStressParameter("2xBar", "ELG Bias Enable", values, True, True)
                    ' The all-channel bias parameters take a symmetric range from minus to plus
                    ' the maximum current the board allows for dfh0 (and for elg0 below). For
                    ' example, a maximum of "2" gives {"-2", "2"}.
                    values(1) = .AuxBiasMaxVal(cls2xBarG3.eDACCHAN.dfh0, cls2xBarG3.EAuxMode.current)
                    values(0) = "-" + values(1)
                    AuxBiasBoth_sid = stressParams.RegisterStressParameter("2xBar", "Aux Bias All (mA)", values, True, False)
                    values(1) = .AuxBiasMaxVal(cls2xBarG3.eDACCHAN.elg0, cls2xBarG3.EAuxMode.current)
                    values(0) = "-" + values(1)
                    ELGBiasBoth_SID = stressParams.RegisterStressParameter("2xBar", "ELG Bias All (mA)", values, True, False)

                    ' The labels sit at indices 0 to 4. RunStress maps each label to a
                    ' DCGainSelect code: index 0 (+/-6.5V) maps to code 4 and the rest map to
                    ' codes 0 to 3.
                    values = New String(4) {"+/-6.5V", "+/-3V", "+/-1V", "+/-300mV", "+/-100mV"}
                    ResistanceGainSelect_SID = stressParams.RegisterStressParameter("2xBar", "Select Resistance Range", values, True, True)

                    ' The same five-entry array is reused for the amplitude labels. Each one
                    ' pairs, entry by entry, with the resistance label at the same index.
                    values(0) = "+/-65mV"
                    values(1) = "+/-30mV"
                    values(2) = "+/-10mV"
                    values(3) = "+/-3mV"
                    values(4) = "+/-1mV"
                    AmplitudeGainSelect_SID = stressParams.RegisterStressParameter("2xBar", "Select Amplitude Range", values, True, True)

                    ' Mux choices. RunStress turns each name into a mux address and a DeviceType,
                    ' from 0 for Reader to 5 for ELGC.
                    values = New String(5) {"Reader", "Writer", "Aux", "ELGA", "ELGB", "ELGC"}
                    MuxSelect_SID = stressParams.RegisterStressParameter("2xBar", "DC Measure", values, True, True)
                    If .Gen3B Then
                        ' Width and delay share the range 5 to 64000, the same limits
                        ' ValidateStressParam enforces.
                        values = New String(1) {"5", "64000"}

                        PulseBiasON_SID = stressParams.RegisterStressParameter("2xBar", "Config RD Pulse Width (us)", values, True, False)
                        PulseBiasOFF_SID = stressParams.RegisterStressParameter("2xBar", "Config RD Pulse Delay (us)", values, True, False)
                        ' The percent range is 1 to 10000 and the cycle range 1 to 65000, both
                        ' also enforced in ValidateStressParam.
                        values(0) = "1"
                        values(1) = "10000"
                        PulseBiasPercent_SID = stressParams.RegisterStressParameter("2xBar", "Config RD Pulse Amplitude (%)", values, True, False)
                        values(0) = "1"
                        values(1) = "65000"
                        PulseBias_SID = stressParams.RegisterStressParameter("2xBar", "Pulse RD Bias (Cycles)", values, True, False)
                    End If
                Else
                    ' Each name must match its registration string exactly for the removal to find
                    ' it.
                    stressParams.UnregisterStressParameter("2xBar", "Aux Bias Enable")
                    stressParams.UnregisterStressParameter("2xBar", "ELG Bias Enable")
                    stressParams.UnregisterStressParameter("2xBar", "Aux Bias All (mA)")
                    stressParams.UnregisterStressParameter("2xBar", "ELG Bias All (mA)")
                    stressParams.UnregisterStressParameter("2xBar", "Select Resistance Range")
                    stressParams.UnregisterStressParameter("2xBar", "Select Amplitude Range")
                    stressParams.UnregisterStressParameter("2xBar", "DC Measure")
                    If .Gen3B Then
                        stressParams.UnregisterStressParameter("2xBar", "Pulse RD Bias (Cycles)")
                        stressParams.UnregisterStressParameter("2xBar", "Config RD Pulse Width (us)")
                        stressParams.UnregisterStressParameter("2xBar", "Config RD Pulse Delay (us)")
                        stressParams.UnregisterStressParameter("2xBar", "Config RD Pulse Amplitude (%)")
                    End If
                    ' -1 marks each ID as not registered.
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
                    ' Handlers are detached only after all the unregister calls have run.
                    ConnectEventHandlers(False)
                End If
            Catch ex As Exception
                ExceptionHandler(ex, ErrModID, "EnableAuxPointStress")
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Tests one bit of a feature vector. For example, FVect = &amp;HB (binary 1011) gives True for
    ''' bits 0, 1 and 3 and False for bit 2. Long shifts use only the low six bits of the count, so
    ''' a FeatBit of 64 or more wraps around.
    ''' </summary>
    Public Shared Function Feature(ByVal FVect As Long, ByVal FeatBit As UShort) As Boolean
        Return (FVect And (1L << FeatBit)) <> 0
    End Function

    ''' <summary>
    ''' Measures the voltage each enabled read channel sees at a small bias and stores it times 1000
    ''' in VoltageSensedatContact(0) and (1). Both readings are zeroed first, so a disabled check or
    ''' a disabled channel leaves 0. The clamp drops to MINCLAMPVOLTAGE for the measurement and is
    ''' restored at the end. The early exit comes before the clamp changes, so there is nothing to
    ''' restore on that path.
    ''' </summary>
    Public Sub CheckContact(ByVal minBias As Single)
        With obj2xG3LL
            Dim oldclamp As Single = .ClampVoltage
            Try
                .VoltageSensedatContact(0) = 0
                .VoltageSensedatContact(1) = 0
                If Not .EnableCheckContact Then Exit Sub
                .ClampVoltage = .MINCLAMPVOLTAGE
                ' The bias goes to 0 before register &H3D gets &H300 (the both-channel setting
                ' ConnectHead also uses), and only then rises to minBias.
                RDChan.BiasMultiple(3) = 0
                .SetRegB(&H3DS, &H300S, &H300S)
                RDChan.BiasMultiple(3) = minBias
                ' Each reading is scaled by 1000, so 0.012 is stored as 12.
                If .ChannelEnabled(0) Then .VoltageSensedatContact(0) = 1000 * .QSTBrd.ReadVoltLowGain(0, 10)
                If .ChannelEnabled(1) Then .VoltageSensedatContact(1) = 1000 * .QSTBrd.ReadVoltLowGain(1, 10)
                ' The bias returns to 0 before the register bits are cleared, the reverse of the
                ' setup order.
                RDChan.BiasMultiple(3) = 0
                .SetRegB(&H3DS, &H300S, 0)
                .ClampVoltage = oldclamp
            Catch ex As Exception
                ExceptionHandler(ex, ErrModID, "CheckContact")
            End Try
        End With
    End Sub


    ''' <summary>
    ''' A magnitude above 20 counts as a voltage bias and anything up to 20 as current. So 25 and
    ''' -25 give True, while 20 and -15 give False.
    ''' </summary>
    Public Function IsVoltageBias(ByVal Bias As Single) As Boolean
        Try
            Return System.Math.Abs(Bias) > 20
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "IsVoltageBias")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Looks up the drive serial entry matching the head's hdSelect column 2 and copies its columns
    ''' 1 and 2 into PartID and Comments. It then picks the board channel, stores the head index and
    ''' copies two IndexBT bits into the cartridge flags.
    ''' </summary>
    Public Sub HeadSelect(ByRef data As Short, Optional ByRef DontAdjustOffset As Boolean = False)
        Try
            ' check for a specific hard drive selection
            With QST.DesignatorsParameters
                Dim i As Short
                ' An Upperbound(1) of -1 means the serial table is empty, so the lookup is
                ' skipped.
                If .HdSerNumber.Upperbound(1) > -1 Then
                    i = .HdSerNumber.Find(0, 0, QST.OptionsParameters.hdSelect.Value(data, 2))

                    ' Find returns -1 when no row matches, and PartID and Comments then keep their
                    ' old values.
                    If i > -1 Then
                        QST.SystemParameters.PartID = .HdSerNumber.Value(i, 1)
                        QST.SystemParameters.Comments = .HdSerNumber.Value(i, 2)
                    End If
                End If
            End With
            With QST.OptionsParameters
                ' Example: hdSelect column 5 = 1 with OppositeChannel = 1 gives (1 + 1) Mod 2 =
                ' channel 0.
                obj2xG3LL.SelectChannel = (CShort(.hdSelect.Value(data, 5)) + OppositeChannel) Mod 2
                obj2xG3LL.mvarHeadSelect = data
                ' Bit &H200 of IndexBT sets cartridge 0's flag, and bit &H400 sets cartridge 1's.
                .Cartridges.Value(0, 2) = CBool(obj2xG3LL.IndexBT And &H200S)
                .Cartridges.Value(1, 2) = CBool(obj2xG3LL.IndexBT And &H400S)
            End With
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "HeadSelect")
        End Try
    End Sub


    ''' <summary>
    ''' The setter reads the default read biases and enable flags from objsystem through late
    ''' binding (Option Strict Off). So objsystem needs DefaultReadBiasCh1, DefaultReadBiasCh2,
    ''' AuxBiasEnable and ShieldVoltEnable members, and Nothing means this instance is used.
    ''' </summary>
    Public Property ConnectHead(Optional ByVal objsystem As Object = Nothing) As Boolean Implements iConnectHead.ConnectHead
        Get
            Return _ConnectHead
        End Get
        Set(ByVal Value As Boolean)
            Dim newread(1) As Single
            With obj2xG3LL
                If objsystem Is Nothing Then objsystem = CType(Me, Object)
                newread(0) = objsystem.DefaultReadBiasCh1
                newread(1) = objsystem.DefaultReadBiasCh2
                Try
                    ' The flag is stored before any hardware work, so the getter reports the
                    ' requested state even if a later step throws.
                    _ConnectHead = Value
                    ' EEPROM field &HB is a hex string of feature bits; for example, "0B" parses
                    ' to 11, setting bits 0, 1 and 3. A non-hex field throws, and the Catch then
                    ' skips every hardware step.
                    Dim EEData1 As Integer = Integer.Parse(.PREEprom1.EEGetField(&HBS), Globalization.NumberStyles.HexNumber)
                    If Not .CurPreamp Is Nothing Then
                        ' Nodes are ungrounded only when connecting with feature bit 1 set and the
                        ' writer enabled. Every other case, including disconnect, grounds them.
                        If (Feature(EEData1, 1) And Value And Not (.DisableTheWriter)) Then
                            .CurPreamp.RaisePreampEvent("UNGNDNODES")
                        Else
                            .CurPreamp.RaisePreampEvent("GNDNODES")
                        End If
                    End If
                    If Value Then
                        ' Sets the reader mux address for the slider type: &H32 for type 1 and
                        ' &H54 for type 0, the same pairing RunStress reports as "Reader". Other
                        ' slider types leave the mux as it is.
                        If .SliderType = 1 Then
                            If Not .MuxAddr = &H32S Then .MuxAddr = &H32S
                        ElseIf .SliderType = 0 Then
                            If Not .MuxAddr = &H54S Then .MuxAddr = &H54S
                        End If
                        ' Feature bit 0 gates both the contact check and the read-bias setup.
                        If Feature(EEData1, 0) Then
                            CheckContact(VIBias)
                            ' For voltage biases, read channel index 2 is zeroed, the ground
                            ' register bits are set, and only then is the bias applied. Equal
                            ' values on both channels go through index 2 in one write; unequal
                            ' values are written per channel. If neither channel is enabled, no
                            ' bias is written.
                            If IsVoltageBias(newread(0)) Or IsVoltageBias(newread(1)) Then
                                RDChan(2) = 0
                                If .ChannelEnabled(0) And .ChannelEnabled(1) Then
                                    .SetRegB(&H3DS, &H300S, &H300S)
                                    If newread(0) = newread(1) Then
                                        RDChan(2) = newread(0)
                                    Else
                                        RDChan(0) = newread(0)
                                        RDChan(1) = newread(1)
                                    End If
                                ElseIf .ChannelEnabled(0) Then
                                    .SetRegB(&H3DS, .RdGNDBit(0), .RdGNDBit(0))
                                    RDChan(0) = newread(0)
                                ElseIf .ChannelEnabled(1) Then
                                    .SetRegB(&H3DS, .RdGNDBit(1), .RdGNDBit(1))
                                    RDChan(1) = newread(1)
                                End If

                            Else
                                ' Current biases are written to both channels first, and the
                                ' ground register bits follow for the enabled channels only.
                                RDChan(0) = newread(0)
                                RDChan(1) = newread(1)
                                If .ChannelEnabled(0) And .ChannelEnabled(1) Then
                                    .SetRegB(&H3DS, &H300S, &H300S)
                                ElseIf .ChannelEnabled(0) Then
                                    .SetRegB(&H3DS, .RdGNDBit(0), .RdGNDBit(0))
                                ElseIf .ChannelEnabled(1) Then
                                    .SetRegB(&H3DS, .RdGNDBit(1), .RdGNDBit(1))
                                End If
                            End If
                        End If
                        ' Re-applies the stored head selection, so the channel, part ID and
                        ' cartridge flags follow the current head.
                        HeadSelect(.mvarHeadSelect)
                        ' Aux bias on dfh0 needs both the caller's AuxBiasEnable and feature bit
                        ' 2.
                        If objsystem.AuxBiasEnable <> 0 And Feature(EEData1, 2) Then
                            .AuxBiasEnable(cls2xBarG3.eDACCHAN.dfh0) = True
                        End If
                        ' And binds tighter than Or here. So elg0 bias turns on either when
                        ' ShieldVoltEnable is set along with any of bits 3 to 5, or whenever pin
                        ' elg0 is routed to RD, whatever the enable flag says.
                        If objsystem.ShieldVoltEnable <> 0 And (Feature(EEData1, 3) Or Feature(EEData1, 4) Or Feature(EEData1, 5)) Or .ELGPins(cls2xBarG3.eDACCHAN.elg0) = cls2xBarG3.eELGPins.RD Then
                            .AuxBiasEnable(cls2xBarG3.eDACCHAN.elg0) = True
                        End If
                        ' The argument takes bit 0 from channel 0's enable and bit 1 from channel
                        ' 1's, less one. Counting an enabled channel as 1: channel 0 alone gives
                        ' 0, channel 1 alone gives 1, and both give 2.
                        .QSTBrd.AdjustOffsetSmart(CLogic(.ChannelEnabled(0)) + (CLogic(.ChannelEnabled(1)) << 1) - 1, True)
                    Else
                        ' Disconnect undoes the same feature-gated steps: it clears the read
                        ' ground bits and turns off dfh0 and elg0 bias, without checking the
                        ' caller's enable flags.
                        If Feature(EEData1, 0) Then
                            .SetRegB(&H3DS, &H300S, 0)
                        End If
                        If Feature(EEData1, 2) Then
                            .AuxBiasEnable(cls2xBarG3.eDACCHAN.dfh0) = False
                        End If
                        If Feature(EEData1, 3) Or Feature(EEData1, 4) Or Feature(EEData1, 5) Or .ELGPins(cls2xBarG3.eDACCHAN.elg0) = cls2xBarG3.eELGPins.RD Then
                            .AuxBiasEnable(cls2xBarG3.eDACCHAN.elg0) = False
                        End If
                    End If
                Catch ex As Exception
                    ' Errors from this setter are logged under the name "ReadBias".
                    ExceptionHandler(ex, ErrModID, "ReadBias")
                End Try
            End With
        End Set
    End Property
    ''' <summary>
    ''' Re-applies operating settings read late-bound from ParamSource. ParamSource must expose
    ''' ClampVoltage, the AuxBias and Shield settings, BiasOnInWriteMode, DefaultReadBiasCh1/Ch2 and
    ''' DefaultWriteCurrent. UnGRNDHeads multiplies each bias enable: 1 keeps the source's enables
    ''' and also releases the fast read head ground, while 0 turns both biases off and leaves the
    ''' ground alone.
    ''' </summary>
    Public Sub ActivateBoard(ByRef ParamSource As Object, Optional ByRef UnGRNDHeads As Short = 1)
        'Add any functions here that is needed to re-initialize the
        '2xBar tester to the operating conditions 
        With obj2xG3LL
            Try
                .ClampVoltage = ParamSource.ClampVoltage
                ' Resets the cached gain setting to -1 before the rest of the setup.
                .mvarGainSet = -1
                .AuxBiasOnInReadMode(cls2xBarG3.eDACCHAN.dfh0) = ParamSource.AuxBiasOnInReadMode 'Turn ON Aux Bias on Head0 When Selecting Channels

                .SafeSwitch(cls2xBarG3.eDACCHAN.dfh0, cls2xBarG3.eELGPins.ELGA, ParamSource.AuxBiasMode, ParamSource.AuxBiasCurrent(0), ParamSource.AuxBiasCurrent(1), CLogic(ParamSource.AuxBiasEnable) * UnGRNDHeads)

                .AuxBiasOnInReadMode(cls2xBarG3.eDACCHAN.elg0) = ParamSource.ShieldBiasOnInReadMode
                .SafeSwitch(cls2xBarG3.eDACCHAN.elg0, ParamSource.ShieldDefault, ParamSource.ShieldBiasMode, ParamSource.ShieldVolt(0), ParamSource.ShieldVolt(1), CLogic(ParamSource.ShieldVoltEnable) * UnGRNDHeads) 'shield is ON in the read Mode for inverted bias

                If UnGRNDHeads = 1 Then .FastReadHeadGround(False)
                .BiasOnDuringWrite = ParamSource.BiasOnInWriteMode

                ' Only current biases (magnitude 20 or less) are written here; ConnectHead applies
                ' voltage biases when the head connects.
                If Not IsVoltageBias(ParamSource.DefaultReadBiasCh1) Then RDChan(0) = ParamSource.DefaultReadBiasCh1
                If Not IsVoltageBias(ParamSource.DefaultReadBiasCh2) Then RDChan(1) = ParamSource.DefaultReadBiasCh2
                ' The queue index goes to 0 before PowerUp and the write current are queued, so
                ' HSACTLRegPush sends those entries together from the start of the queue.
                .HSACTLRegQueIndex = 0   ' reset Hsactl Register to be written out to DAC1 
                .CurPreamp.PowerUp()
                .CurPreamp.WriteCurrent = ParamSource.DefaultWriteCurrent
                .HSACTLRegPush()
            Catch ex As Exception
                ExceptionHandler(ex, ErrModID, "ActivateBoard")
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Disconnects the head first, so grounds and bias enables are reset while the board is still
    ''' powered, and only then powers the board down.
    ''' </summary>
    Public Sub PowerOff()
        Me.ConnectHead() = False
        obj2xG3LL.PowerOff()
    End Sub

    ''' <summary>
    ''' Powers the board with the ADC choice set by Use2xBarG3ADC and copies the clamps, starting
    ''' gain range and write clamp into it. It then runs ActivateBoard with this instance as the
    ''' parameter source and the heads ungrounded.
    ''' </summary>
    Public Sub PowerON()
        With obj2xG3LL
            .UseQSTADC = Not Use2xBarG3ADC
            .PowerOn(False)
            .AuxClampVoltage(0) = AuxClampV
            .AuxClampVoltage(2) = ELGClampV
            .DCGainSelect = LowGainRange
            .MRClampDuringWrite = MRClampDuringWrite
            ActivateBoard(Me, 1)
        End With

    End Sub


    ''' <summary>
    ''' Names each channel with a prefix and the QST slot number; slot 3, for example, gives "RD-3",
    ''' "WR-3" and "EA-3". All eight channels are then registered with the board interface, so
    ''' ptr2xBar must already have its QST board and interface set.
    ''' </summary>
    Public Sub New(ByVal ptr2xBar As cls2xBarG3)
        Me.obj2xG3LL = ptr2xBar
        RDChan = New cls2xBarG3.clsReadChannelInt("RD-" & obj2xG3LL.QSTBrd.SlotNumber, obj2xG3LL)
        RDChan16 = New cls2xBarG3.clsReadChannelDC("RD16-" & obj2xG3LL.QSTBrd.SlotNumber, obj2xG3LL)
        WrChan = New cls2xBarG3.clsWriteChannel("WR-" & obj2xG3LL.QSTBrd.SlotNumber, obj2xG3LL)
        AuxChan = New cls2xBarG3.clsAuxChan("Aux-" & obj2xG3LL.QSTBrd.SlotNumber, obj2xG3LL)
        EChans(0) = New cls2xBarG3.clsELGChan("EA-" & obj2xG3LL.QSTBrd.SlotNumber, obj2xG3LL)
        EChans(1) = New cls2xBarG3.clsELGChan("EB-" & obj2xG3LL.QSTBrd.SlotNumber, obj2xG3LL)
        EChans(2) = New cls2xBarG3.clsELGChan("EC-" & obj2xG3LL.QSTBrd.SlotNumber, obj2xG3LL)
        EChans(3) = New cls2xBarG3.clsELGChan("ED-" & obj2xG3LL.QSTBrd.SlotNumber, obj2xG3LL)

        With obj2xG3LL.objIF
            Dim measChan As iMeasChannel = RDChan
            .AnnounceMeasChannel(measChan, iMeasChannel.ChannelStates.doRegister)
            measChan = RDChan16
            .AnnounceMeasChannel(measChan, iMeasChannel.ChannelStates.doRegister)
            measChan = WrChan
            .AnnounceMeasChannel(measChan, iMeasChannel.ChannelStates.doRegister)
            measChan = AuxChan
            .AnnounceMeasChannel(measChan, iMeasChannel.ChannelStates.doRegister)
            measChan = EChans(0)
            .AnnounceMeasChannel(measChan, iMeasChannel.ChannelStates.doRegister)
            measChan = EChans(1)
            .AnnounceMeasChannel(measChan, iMeasChannel.ChannelStates.doRegister)
            measChan = EChans(2)
            .AnnounceMeasChannel(measChan, iMeasChannel.ChannelStates.doRegister)
            measChan = EChans(3)
            .AnnounceMeasChannel(measChan, iMeasChannel.ChannelStates.doRegister)
        End With
    End Sub
    ''' <summary>
    ''' The default True attaches the handlers to QST.CustomStressParameters; False detaches them.
    ''' </summary>
    Public Sub ConnectEventHandlers(Optional ByVal doConnect As Boolean = True)
        If (doConnect = True) Then
            CustomStressEvts = QST.CustomStressParameters
        Else
            CustomStressEvts = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Mode 1 adds the stress IDs to the current parameter layer. Mode 3 applies the value in
    ''' StressParam for EventID and, for most IDs, hands back the previous value in StressParam so a
    ''' later call can restore it. Exceptions are not caught in this handler.
    ''' </summary>
    Private Sub CustomStressEvts_RunStress(ByVal mode As Short, ByVal EventID As Short, ByRef StressParam As String) Handles CustomStressEvts.RunStress
        Dim sTemp As String = ""
        With obj2xG3LL
            Select Case mode
                Case 1
                    With CustomStressEvts.CurrentParamLayer
                        .AddParam(AuxBiasBoth_sid, False)
                        .AddParam(AuxBiasON_sid, False)
                        .AddParam(ELGBiasBoth_SID, False)
                        .AddParam(ELGBiasON_SID, False)
                        .AddParam(ResistanceGainSelect_SID, False)
                        .AddParam(AmplitudeGainSelect_SID, False)
                        .AddParam(MuxSelect_SID, False)
                        .AddParam(PulseBiasOFF_SID, False)
                        .AddParam(PulseBiasON_SID, False)

                        .AddParam(PulseBiasPercent_SID, False)
                    End With
                Case 3
                    Select Case EventID
                        Case AuxBiasON_sid
                            ' The old enable state is saved as text before the new one is set from
                            ' StressParam.
                            sTemp = .AuxBiasEnable(cls2xBarG3.eDACCHAN.dfh0)
                            .AuxBiasEnable(cls2xBarG3.eDACCHAN.dfh0) = CLogic(StressParam)
                            StressParam = sTemp
                        Case ELGBiasON_SID
                            sTemp = .AuxBiasEnable(cls2xBarG3.eDACCHAN.elg0)
                            .AuxBiasEnable(cls2xBarG3.eDACCHAN.elg0) = CLogic(StressParam)
                            StressParam = sTemp
                        Case AuxBiasBoth_sid
                            ' A comma pair such as "1.5,-2" sets each channel directly. The
                            ' single-value branch returns this form, so passing its result back
                            ' restores both channels.
                            If StressParam.Contains(",") Then
                                Dim biasValues() As String
                                biasValues = StressParam.Split(","c)
                                AuxBias(0) = Single.Parse(biasValues(0))
                                AuxBias(1) = Single.Parse(biasValues(1))

                            Else
                                ' A single value sets both channels to that magnitude while
                                ' keeping each channel's sign. With AuxBias at (2, -3) and "5",
                                ' the result is (5, -5), and StressParam becomes "2,-3".
                                Dim temp As String = AuxBias(0).ToString & ","c & AuxBias(1).ToString
                                If AuxBias(0) >= 0 Then
                                    AuxBias(0) = Single.Parse(StressParam)
                                Else
                                    AuxBias(0) = -Single.Parse(StressParam)
                                End If
                                If AuxBias(1) >= 0 Then
                                    AuxBias(1) = Single.Parse(StressParam)
                                Else
                                    AuxBias(1) = -Single.Parse(StressParam)
                                End If
                                StressParam = temp
                            End If
                        Case ELGBiasBoth_SID
                            If StressParam.Contains(",") Then
                                Dim biasValues() As String
                                biasValues = StressParam.Split(","c)
                                ELGBias(0) = Single.Parse(biasValues(0))
                                ELGBias(1) = Single.Parse(biasValues(1))

                            Else
                                Dim temp As String = ELGBias(0).ToString & ","c & ELGBias(1).ToString
                                If ELGBias(0) >= 0 Then
                                    ELGBias(0) = Single.Parse(StressParam)
                                Else
                                    ELGBias(0) = -Single.Parse(StressParam)
                                End If
                                If ELGBias(1) >= 0 Then
                                    ELGBias(1) = Single.Parse(StressParam)
                                Else
                                    ELGBias(1) = -Single.Parse(StressParam)
                                End If
                                StressParam = temp
                            End If
                        Case ResistanceGainSelect_SID

                            ' Converts the current DCGainSelect code to its label: 4 gives
                            ' "+/-6.5V" and 0 to 3 give "+/-3V" down to "+/-100mV". Any other code
                            ' leaves sTemp empty.
                            Select Case .DCGainSelect
                                Case 4
                                    sTemp = "+/-6.5V"
                                Case 0
                                    sTemp = "+/-3V"
                                Case 1
                                    sTemp = "+/-1V"
                                Case 2
                                    sTemp = "+/-300mV"
                                Case 3
                                    sTemp = "+/-100mV"
                            End Select


                            ' An unrecognized label leaves DCGainSelect unchanged.
                            Select Case StressParam
                                Case "+/-6.5V"
                                    .DCGainSelect = 4
                                Case "+/-3V"
                                    .DCGainSelect = 0
                                Case "+/-1V"
                                    .DCGainSelect = 1
                                Case "+/-300mV"
                                    .DCGainSelect = 2
                                Case "+/-100mV"
                                    .DCGainSelect = 3
                            End Select

                            StressParam = sTemp

                        Case AmplitudeGainSelect_SID

                            ' Uses the same codes as the resistance case with the amplitude
                            ' labels. Code -1 reports as "-1".
                            Select Case .DCGainSelect
                                Case 4
                                    sTemp = "+/-65mV"
                                Case 0
                                    sTemp = "+/-30mV"
                                Case 1
                                    sTemp = "+/-10mV"
                                Case 2
                                    sTemp = "+/-3mV"
                                Case 3
                                    sTemp = "+/-1mV"
                                Case -1
                                    sTemp = "-1"
                            End Select

                            ' Any other label, including "-1", sets code -1, so the "-1" reported
                            ' above restores it.
                            Select Case StressParam
                                Case "+/-65mV"
                                    .DCGainSelect = 4
                                Case "+/-30mV"
                                    .DCGainSelect = 0
                                Case "+/-10mV"
                                    .DCGainSelect = 1
                                Case "+/-3mV"
                                    .DCGainSelect = 2
                                Case "+/-1mV"
                                    .DCGainSelect = 3
                                Case Else
                                    .DCGainSelect = -1
                            End Select
                            StressParam = sTemp
                        Case Gen3ADCSelect_SID
                            sTemp = Not .UseQSTADC
                            .UseQSTADC = Not CBool(StressParam)
                            StressParam = sTemp
                        Case MuxSelect_SID
                            ' Works out the current selection from the mux address. The writer
                            ' address depends on slider type (&H54 for type 1, &H32 for type 0),
                            ' and any other unlisted address is reported as "Reader".
                            Select Case .MuxAddr
                                Case &HBAS
                                    sTemp = "ELGA"
                                Case &HDBS
                                    sTemp = "ELGB"
                                Case &H99S
                                    sTemp = "Aux"
                                Case &H66S
                                    sTemp = "ELGC"
                                Case Else
                                    If (.SliderType = 1 And (.MuxAddr = &H54S)) Or (.SliderType = 0 And (.MuxAddr = &H32S)) Then
                                        sTemp = "Writer"
                                    Else
                                        sTemp = "Reader"
                                    End If
                            End Select
                            ' Each name sets a mux address and a DeviceType from 0 to 5, and any
                            ' unrecognized name selects Reader.
                            Select Case StressParam
                                Case "ELGB"
                                    .MuxAddr = &HDBS
                                    .DeviceType = 4
                                Case "ELGA"
                                    .MuxAddr = &HBAS
                                    .DeviceType = 3
                                Case "ELGC"
                                    .MuxAddr = &H66S
                                    .DeviceType = 5
                                Case "Aux"
                                    .MuxAddr = &H99S
                                    .DeviceType = 2
                                Case "Writer"
                                    If .SliderType = 1 Then
                                        .MuxAddr = &H54S
                                    Else
                                        .MuxAddr = &H32S
                                    End If
                                    .DeviceType = 1
                                Case Else
                                    If .SliderType = 1 Then
                                        .MuxAddr = &H32S
                                    Else
                                        .MuxAddr = &H54S
                                    End If
                                    .DeviceType = 0

                            End Select
                            ' Offsets are adjusted with argument 2 after every mux change.
                            .QSTBrd.AdjustOffsetSmart(2, True)

                            StressParam = sTemp
                        Case PulseBiasOFF_SID
                            ' The previous value is saved as text so it can be handed back.
                            sTemp = .ConfigPulseBiasOFF.ToString

                            .ConfigPulseBiasOFF = Single.Parse(StressParam)

                            StressParam = sTemp

                        Case PulseBiasON_SID
                            sTemp = .ConfigPulseBiasON.ToString


                            .ConfigPulseBiasON = Single.Parse(StressParam)

                            StressParam = sTemp



                        Case PulseBiasPercent_SID
                            sTemp = .ConfigPulseBiasPercent.ToString

                            .ConfigPulseBiasPercent = Single.Parse(StressParam)

                            StressParam = sTemp


                        ' Scales the MR channel's read bias by ConfigPulseBiasPercent for the
                        ' pulse, then restores it; for example, 40 at 150 percent pulses at 60.
                        ' StressParam is parsed as an integer cycle count and left unchanged, and
                        ' Integer.Parse throws on non-integer text.
                        Case PulseBias_SID
                            Dim oldRDi As Single
                            Dim newRDi As Single

                            oldRDi = RDChan(.QSTBrd.MRChannel)
                            newRDi = (oldRDi * .ConfigPulseBiasPercent) / 100
                            RDChan(.QSTBrd.MRChannel) = newRDi
                            .PulseReadBias(Integer.Parse(StressParam))
                            RDChan(.QSTBrd.MRChannel) = oldRDi
                    End Select
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Checks a proposed value before it is applied. An out-of-range value is replaced with the
    ''' nearest limit and IsValidParam is set False. IDs not listed here leave IsValidParam
    ''' untouched.
    ''' </summary>
    Private Sub CustomStressEvts_ValidateStressParam(ByVal EventID As Short, ByRef StressParam As String, ByRef IsValidParam As Boolean) Handles CustomStressEvts.ValidateStressParam
        With obj2xG3LL
            Select Case EventID
                Case AuxBiasBoth_sid
                    ' Val reads only the leading number, so "1.5,-2" is checked as 1.5. A value
                    ' above the maximum becomes the positive maximum.
                    If (System.Math.Abs(Val(StressParam)) <= .AuxBiasMaxVal(cls2xBarG3.eDACCHAN.dfh0, cls2xBarG3.EAuxMode.current)) Then
                        IsValidParam = True
                    Else
                        StressParam = .AuxBiasMaxVal(cls2xBarG3.eDACCHAN.dfh0, cls2xBarG3.EAuxMode.current)
                        IsValidParam = False
                    End If
                Case ELGBiasBoth_SID
                    If (System.Math.Abs(Val(StressParam)) <= .AuxBiasMaxVal(cls2xBarG3.eDACCHAN.elg0, cls2xBarG3.EAuxMode.current)) Then
                        IsValidParam = True
                    Else
                        StressParam = .AuxBiasMaxVal(cls2xBarG3.eDACCHAN.elg0, cls2xBarG3.EAuxMode.current)
                        IsValidParam = False
                    End If

                Case PulseBiasOFF_SID, PulseBiasON_SID

                    ' For example, "3" becomes "5" and "70000" becomes "64000". Non-numeric text
                    ' gives Val 0, which is below the minimum, so it becomes 5.
                    If (Val(StressParam) <= 64000) Then
                        If (Val(StressParam) >= 5) Then
                            IsValidParam = True
                        Else
                            StressParam = 5
                            IsValidParam = False
                        End If
                    Else
                        StressParam = 64000
                        IsValidParam = False
                    End If
                Case PulseBias_SID
                    ' The cycle count must lie between 1 and 65000.
                    If (Val(StressParam) <= 65000) Then
                        If (Val(StressParam) >= 1) Then
                            IsValidParam = True
                        Else
                            StressParam = 1
                            IsValidParam = False
                        End If
                    Else
                        StressParam = 65000
                        IsValidParam = False
                    End If
                Case PulseBiasPercent_SID
                    ' The percent must lie between 1 and 10000, so a pulse can scale the read bias
                    ' from 1 percent up to 100 times.
                    If (Val(StressParam) <= 10000) Then
                        If (Val(StressParam) >= 1) Then
                            IsValidParam = True
                        Else
                            StressParam = 1
                            IsValidParam = False
                        End If
                    Else
                        StressParam = 10000
                        IsValidParam = False
                    End If


            End Select
        End With
    End Sub
End Class

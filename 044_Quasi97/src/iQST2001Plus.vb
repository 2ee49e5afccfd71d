' Declares the COM-visible contract for a test-hardware driver. Its members set and read switches
' and registers, bias, offset and field levels, take readings that accept an Avg count, capture
' and extract waveforms into three-dimensional Single buffers, run pin and voice-coil tests, and
' handle health checks, setup and head start and stop. The main interface is dual: early-bound
' clients call through the vtable in declaration order, while late-bound clients go through
' IDispatch, so member order and signatures are part of the contract. Events are typed by
' delegates nested in QST2001Plus, and a second, dispatch-only interface gives COM sinks fixed
' dispatch ids. Many members return results through ByRef parameters.
Imports System.Runtime.InteropServices

''' <summary>
''' The Guid is the interface's COM identity, so existing clients bound to it depend on every member
''' keeping its current signature.
''' </summary>
<Guid("6BEFB17E-7F93-4F2F-A0E8-B19229BCCEAA")> <InterfaceType(ComInterfaceType.InterfaceIsDual)> <ComVisible(True)> Public Interface iQST2001Plus
    Property MainEE() As EEPROM
    Property SkipSerialComm() As Boolean
    Property SkipAutoLoGainCal() As Boolean
    Property SkipFieldinAdjustoffset() As Boolean
    Property ADCSaturatedFlag() As Boolean
    Property WarnUserAboutMaxMinBiasSetting() As Boolean
    Property StressBothChannels() As Boolean
    Property CurrentSenseMode() As Boolean
    Property DiagnosticVector() As Integer
    ReadOnly Property EEPROMS() As clsCollection
    ''' <summary>
    ''' AddNotifier and RemoveNotifier form a pair taking the same late-bound Object, so a caller
    ''' removes a notifier by handing back the object it added.
    ''' </summary>
    Sub AddNotifier(ByRef notobj As Object)
    Sub RemoveNotifier(ByRef notobj As Object)
    ReadOnly Property iD() As String
    ReadOnly Property Present() As Boolean
    ReadOnly Property BufferBoardACGain() As Single
    Property AirActuator() As Short
    Property RelaysHSA() As Boolean
    Property BiasOnDuringWrite() As Boolean
    Property RelaysMR2() As Boolean
    Property RelaysMR1() As Boolean
    Property AnalogSwitchMR1() As Boolean
    Property AnalogSwitchMR2() As Boolean
    Property VoiceCoilDriver() As Boolean
    Property ADCSource() As Short
    ReadOnly Property FieldDacGain() As Single
    Property ScopePoint2() As Short
    Property ScopePoint1() As Short
    Property VoltSenseMux() As Short
    Property CurrentSenseMux() As Short
    Property MRChannel() As Short
    Property DualChanMode() As Boolean
    Property FieldPolarity() As Short
    Property FieldChannel() As Short
    Property TesterConfigExt() As Short
    Property TesterConfig() As Short
    Property BiasSwitch() As Boolean
    Property RelaysSwitch() As Boolean
    Property PrWrRdMode() As Short
    Function VoiceCoilPolarity() As Short
    Property OscSwitch() As Boolean
    ReadOnly Property BiasSteps() As Single
    Property SensorsEnabled() As Boolean
    ReadOnly Property PowerFault() As Boolean
    ReadOnly Property MainBoardRev() As String
    ReadOnly Property MainBoardSN() As String
    Property FieldGain() As Single
    ReadOnly Property FieldOffset() As Single
    ReadOnly Property BiasGain() As Single
    ReadOnly Property AmbTempGain() As Single
    ReadOnly Property MaxBias() As Single
    ReadOnly Property MaxField() As Single
    ReadOnly Property FieldDacRes() As Single
    ReadOnly Property MeasADCRes() As Single
    ReadOnly Property MeasADCConvertTime() As Single
    ReadOnly Property MeasADCMax() As Single
    ReadOnly Property MeasADCSteps() As Integer
    ReadOnly Property MinBias() As Single
    ReadOnly Property MinField() As Single
    ReadOnly Property QSTSerNumber() As String
    ''' <summary>
    ''' The channel index is optional here and defaults to 0, so a client that omits it addresses
    ''' channel 0; GetResOffs and SetResOffs below take the index as a required argument instead.
    ''' </summary>
    Property ResOffs(Optional ByVal ch As Short = 0) As Single
    ReadOnly Property SchRev() As String
    Property AmbTempOffset() As Single
    Property PrWriteCurrent() As Single
    ReadOnly Property HardwareModel() As String
    ReadOnly Property PrWrHead() As Short
    ''' <summary>
    ''' When a caller omits chan, the implementation receives -1.
    ''' </summary>
    ReadOnly Property ResistanceGainNew(Optional ByVal chan As Short = -1) As Single
    ReadOnly Property ResistanceGain() As Single
    Property BiasEnable() As Short
    ''' <summary>
    ''' LowGainOffsetAdditional and DCGainAdditional are parameterized properties with a required
    ''' channel, so each read or write is indexed per channel.
    ''' </summary>
    Property LowGainOffsetAdditional(ByVal chan As Short) As Single
    Property DCGainAdditional(ByVal chan As Short) As Single
    Function MagnetResponseTime() As Single
    ReadOnly Property PrFault() As Short
    ReadOnly Property Input1() As Short
    ReadOnly Property Input2() As Short
    ReadOnly Property PowerOn() As Boolean

    ''' <summary>
    ''' Write-only: clients can set this mode but cannot read it back through this interface.
    ''' </summary>
    WriteOnly Property PtPtMode() As Boolean
    Property ChannelEnabled(ByVal Chan0based As Short) As Boolean
    ''' <summary>
    ''' The array is passed ByRef, so the implementation may replace or resize the caller's array,
    ''' not only fill it.
    ''' </summary>
    Sub DetectAllNew(ByRef strAr() As String)
    Function ReadImgResMR(ByVal chan As Short) As Single

    ''' <summary>
    ''' PP and FAILLIST are ByRef strings, which lets the implementation hand text back to the
    ''' caller; cycle defaults to 1 when omitted.
    ''' </summary>
    Sub RunPointToPointTest(ByRef PinArray As Object, ByRef PinExceptArray As Object, ByRef PP As String, ByRef FAILLIST As String, Optional ByRef test As Object = Nothing, Optional ByVal cycle As Short = 1)
    ''' <summary>
    ''' Unlike RunPointToPointTest, this takes a FAILSHORTRES threshold and has no optional test
    ''' object or cycle count.
    ''' </summary>
    Sub RunPointToGndTest(ByRef PinArray As Object, ByRef FAILSHORTRES As Single, ByRef PG As String, ByRef FAILLIST As String)
    Function HReadSummingJunctionGain(ByVal chan As Short) As Double

    Function ValidateHardwareVersion(ByVal RequiredHardware As Short, Optional ByVal ExtraReqFV As Short = 0) As Boolean
    Sub Initialize3(ByVal opts As String, ByRef hOManager As Object)
    Sub SetSerialRegBits(ByVal Addr As Short, ByVal mask As Short, ByVal val_Renamed As Short)
    ''' <summary>
    ''' The address is typed as Object, so any COM Variant is accepted at the boundary, unlike the
    ''' Short used by SetSerialRegWord and the other serial register calls.
    ''' </summary>
    Function GetSerialRegWord(ByVal Addr As Object) As Short
    Sub SetSerialRegWord(ByVal Addr As Short, ByVal data As Short)
    Function GetSerialRegBits(ByVal Addr As Short, ByVal mask As Short) As Short
    Sub SetIOMode(ByVal mode As Short)
    ''' <summary>
    ''' Block reads take a timeout in seconds as a Single and return a Short status rather than the
    ''' data, which arrives through the ByRef buffer.
    ''' </summary>
    Function GetRegBlock(ByVal Addr As Short, ByRef buffer() As Short, ByVal TimeoutSec As Single) As Short
    Sub SetBias(ByVal chan As Short, ByVal Bias As Single)
    ''' <summary>
    ''' Unlike SetBias, Bias is ByRef here, so the implementation can write a value back into the
    ''' caller's variable.
    ''' </summary>
    Sub SetLowLevelBias(ByVal chan As Short, ByRef Bias As Single)
    Sub SetOffset(ByVal chan As Short, ByVal offset As Single)
    Sub SetOffsetRaw(ByVal chan As Short, ByVal offset As Single)

    Function GetBiasGain(ByVal hd As Short) As Single
    Sub SetBiasGain(ByVal hd As Short, ByVal val_Renamed As Single)
    Sub SetBiasOffset(ByVal hd As Short, ByVal offs As Single)
    Function GetBiasOffset(ByVal hd As Short) As Single
    Function GetBias(ByVal chan As Short) As Single
    Function GetReadBias(ByVal chan As Short) As Single
    Function GetOffset(ByVal chan As Short) As Single
    Function GetOffsDacErr(ByVal chan As Short) As Single
    Function GetOffsDacOffs(ByVal chan As Short) As Single
    Function GetOffsDacGain(ByVal chan As Short) As Single
    Function GetADCSettleTime() As Single
    Function GetInductivePickup() As Single
    Function GetSumJuncGain(ByVal chan As Short) As Single
    Function GetLowGainOffs(ByVal hd As Short) As Single
    Sub SetLowGainOffs(ByVal hd As Short, ByVal offs As Single)
    Sub SetResOffs(ByVal hd As Short, ByVal offs As Single)
    Function GetResOffs(ByVal hd As Short) As Single
    Function GetVoltReg(ByVal VoltReg As Short) As Single
    Function VerifyVoltReg() As Short
    Sub SetVoltReg(ByVal VoltReg As Short, ByVal Volt As Single)
    Function HReadVoltRegCurrent(ByVal VoltReg As Short, ByVal Avg As Short) As Double
    Function HReadVCRes(ByVal Avg As Short) As Double

    Sub SetFeature(ByVal Feature As Short, ByVal Value As Short)
    Function GetFeature() As Integer
    Function ReadStatus() As Short
    Function ReadInnerSensor() As Boolean
    Sub WriteFIFO(ByRef buff() As Double)
    Sub ExtCtlIO(ByVal val_Renamed As Short)
    ''' <summary>
    ''' pdBuffer is ByRef in every extract and capture member, so the implementation can reallocate
    ''' the three-dimensional array as well as fill it; chan defaults to -1 when omitted.
    ''' </summary>
    Sub ExtractPulseByChannel(ByRef VoltBuf() As Double, ByVal cycle As Short, ByRef pdBuffer(,,) As Single, Optional ByVal chan As Short = -1)
    Sub ExtractPulse(ByRef VoltBuf() As Double, ByVal cycle As Short, ByRef pdBuffer(,,) As Single)
    Sub ExtractWaveform(ByRef VoltBuf() As Double, ByVal Avg As Short, ByVal cycle As Short, ByRef pdBuffer(,,) As Single)
    Sub ExtractWaveformRMS(ByRef VoltBuf() As Double, ByRef pdBuffer(,) As Single)
    ''' <summary>
    ''' ReDimPDBuffer receives the buffer wrapped in a late-bound Object (pdBuffercol), whereas
    ''' ReDimPDBuffer2 takes the typed three-dimensional array directly.
    ''' </summary>
    Sub ReDimPDBuffer(ByRef aFieldBuf() As Double, ByVal Avg As Short, ByVal TotCycle As Short, ByRef pdBuffercol As Object, ByVal Symmetrical As Boolean, ByVal SetupNum As Short)
    Sub TCSplitCaptureWaveform(ByRef pdBuffer(,,) As Single, ByVal cycle As Short, Optional ByVal ExtractStepSize As Short = 1)
    Sub TCSplitScaleWaveform(ByRef pdBuffer(,,) As Single, ByRef pdColNum As Short, Optional ByRef HighGain As Boolean = True)
    Sub TCSplitSelectInput(Optional ByVal doAmpChan As Boolean = True)
    Sub TCSplitSetAvg(ByVal Avg As Byte)
    Function TCSplitWastedSamples() As Short
    ''' <summary>
    ''' Both the field and voltage buffers are ByRef arrays, and a Short status is returned
    ''' separately from the data.
    ''' </summary>
    Function CaptureWaveform(ByRef FieldBuf() As Double, ByRef VoltBuf() As Double, ByVal Avg As Short, ByVal cycle As Short, ByRef pdBuffer(,,) As Single, ByVal Symmetrical As Boolean) As Short
    Sub CaptureBurst(ByRef FieldBuf() As Double, ByVal Samples As Short, ByVal cycle As Short, ByRef pdBuffer(,,) As Single)
    Sub CaptureBurst1(ByRef FieldBuf() As Double, ByVal cycle As Short, ByRef pdBuffer(,,) As Single)
    Sub SetField(ByVal chan As Short, ByVal Field As Single)

    Sub SetFieldNoDelay(ByVal chan As Short, ByVal Field As Single)
    Sub SetFieldDac(ByVal chan As Short, ByVal Volt As Single)
    Function GetField(ByVal chan As Short) As Single

    Function AdjustOffsetandRestart(ByVal chan As Short, ByRef OffsetReadjusted As Boolean) As Boolean
    ''' <summary>
    ''' Both channel results come back through ch0Ret and ch1Ret rather than a return value;
    ''' UseHighGain defaults to True when omitted.
    ''' </summary>
    Sub HReadAmpDual(ByVal Avg As Short, ByRef ch0Ret As Double, ByRef ch1Ret As Double, Optional ByVal UseHighGain As Boolean = True)
    Function HReadAmp(ByVal chan As Short, ByVal Avg As Short) As Double
    Function HReadLoGain(ByVal chan As Short, ByVal Avg As Short, Optional ByVal Bias As Single = 0) As Single
    Function HReadOffset(ByVal chan As Short, ByVal Avg As Short) As Double
    Function HReadVoltRegVoltage(ByVal VoltReg As Short, ByVal Avg As Short) As Double
    Function HReadAmbTemp(ByVal Avg As Short) As Double
    Function HReadRawTemp(ByVal Avg As Short) As Single
    Sub MiscIO(ByVal hd As Short)
    ''' <summary>
    ''' Bias and the four R values are optional ByRef parameters defaulting to 0.0, so a caller that
    ''' passes variables can receive values back, while a caller that omits them still gets the
    ''' Single result.
    ''' </summary>
    Function HReadRes(ByVal chan As Short, ByVal Avg As Short, Optional ByRef Bias As Single = 0.0, Optional ByRef R41 As Single = 0.0, Optional ByRef R34 As Single = 0.0, Optional ByRef R23 As Single = 0.0, Optional ByRef R12 As Single = 0.0) As Single
    Function HReadLowGainOffs(ByVal chan As Short, ByVal Avg As Short) As Single
    Function CalBiasOffs(ByVal chan As Short, ByVal Avg As Short) As Single
    Function HReadRawRes(ByVal chan As Short, ByVal Avg As Short, Optional ByRef R41 As Single = 0.0, Optional ByRef R34 As Single = 0.0, Optional ByRef R23 As Single = 0.0, Optional ByRef R12 As Single = 0.0) As Single
    Function HReadBias(ByVal chan As Short, ByVal Avg As Short) As Single
    Sub WriteACDuration(ByVal usec As Single)
    Sub WriteDCDuration(ByVal usec As Single)
    Sub SerialWrite(ByRef data() As Short)
    Sub SerialRead(ByRef data() As Short)
    Sub SerialEnable(ByVal Addr As Short, ByVal val_Renamed As Short)

    Sub SelectMBGain(ByVal selHighgain As Short)
    Sub CaptureBurst2(ByRef FieldBuf() As Double, ByVal cycle As Short, ByRef pdBuffer(,,) As Single)
    Sub CaptureBurstLight(ByRef CHBuffer(,) As Double)
    ''' <summary>
    ''' ValBuf is ByRef, so raw samples can be handed back alongside the Single result; SampleCnt
    ''' and DelayCnt are the same counts HReadADCRet and HReadADC take.
    ''' </summary>
    Function HReadADCRaw(ByVal RdOnce As Short, ByRef ValBuf() As Double, ByVal SampleCnt As Short, ByVal DelayCnt As Short) As Single
    ''' <summary>
    ''' Returns two values through Ret1 and Ret2 instead of a function result.
    ''' </summary>
    Sub HReadADCRet(ByVal SampleCnt As Short, ByVal DelayCnt As Short, ByRef Ret1 As Single, ByRef Ret2 As Single)
    Function HReadADC(ByVal RdOnce As Short, ByVal SampleCnt As Short, ByVal DelayCnt As Short) As Single

    Sub Hdelay(ByVal usec As Integer)
    Sub GenerateTriangleWaveFreq(ByVal Cycles As Single, ByVal Field As Single, ByVal FrequencyHz As Single, ByVal phase As Single, ByVal SweepFieldPolarity As Short)
    Sub GenerateTriangleWave(ByVal SweepFrom As Single, ByVal SweepTo As Single, ByVal SweepInc As Single, ByVal SweepSymmetrical As Boolean, ByVal SweepFieldPolarity As Short, ByRef VoltBuf() As Double)
    Sub GenerateSineWaveNew(ByVal Cycles As Integer, ByVal Field As Single, ByVal FrequencyHz As Single, ByVal phase As Object, ByVal SweepFieldPolarity As Short)
    Sub GenerateSineWave(ByVal SweepFrom As Single, ByVal SweepTo As Single, ByVal SweepInc As Single, ByVal SweepSymmetrical As Boolean, ByVal SweepFieldPolarity As Short)
    Sub GenerateSquareWave(ByVal SweepFrom As Single, ByVal SweepTo As Single, ByVal SweepInc As Single, ByVal SweepSymmetrical As Boolean, ByVal SweepFieldPolarity As Short)
    Sub GenerateLevel(ByRef FldBuf() As Double, ByVal Samples As Integer, ByVal Field As Single, ByVal SweepFieldPolarity As Short)
    Sub GenerateLevelTemp(ByRef FldBuf() As Double, ByVal Samples As Integer, ByVal Field As Single, ByVal SweepFieldPolarity As Short, ByVal PreField As Single, ByVal PreFieldSamples As Integer)

    Sub PreampABHV(ByVal val_Renamed As Boolean)

    ''' <summary>
    ''' Both arguments are optional: locchan defaults to -1 and ForceAdjustOfffset to False, and the
    ''' Boolean result goes back to the caller.
    ''' </summary>
    Function AdjustOffsetSmart(Optional ByVal locchan As Short = -1, Optional ByVal ForceAdjustOfffset As Boolean = False) As Boolean
    Sub AdjustOffset()
    Function HReadCapToGnd(ByVal Pin As Short) As Single
    Function HReadPinToGnd(ByVal Pin As Short, ByVal FailRes As Single, ByRef Res As Single) As Boolean
    Function HReadPinToPinRes(ByVal pin1 As Short, ByVal pin2 As Short) As Single
    Function HreadPinToPinShortNew(ByVal pin1 As Short, ByVal pin2 As Short, ByVal KnownRes As Single) As Boolean
    Function HReadPinToPinShort(ByVal pin1 As Short, ByVal pin2 As Short) As Boolean
    Function HReadVCRawRes(ByVal Avg As Short) As Double
    Sub HReadVCResInduct(ByVal Avg As Short, ByRef Res As Single, ByRef Induct As Single)
    ''' <summary>
    ''' Unlike GetRegBlock, this takes an explicit word count and reports through the ByRef
    ''' EndOfTest flag instead of returning a status.
    ''' </summary>
    Sub GetRegBlockSpecial(ByVal Addr As Short, ByRef buffer() As Short, ByVal Words As Integer, ByVal TimeoutSec As Single, ByRef EndOfTest As Boolean)


    Function ValidForBEControl() As Boolean
    Function GetProgrammedBias(ByVal chan As Short) As Single
    Sub CheckVitalHardware()
    Function BiasResolution() As Single

    Sub VerifyMagnetResistance(ByVal MinMult As Single, ByVal MaxMult As Single, ByVal OverheatTest As Boolean)
    ''' <summary>
    ''' usrDescr is ByRef, so a description can be returned alongside the Short result; Recover
    ''' shares that pattern.
    ''' </summary>
    Function CheckHealth(ByRef usrDescr As String, ByVal PartLoadedState As Byte) As Short
    Function Recover(ByRef usrDescr As String) As Short
    Sub ShowUserMenu()
    Sub ShowDiagnostics()
    Sub Terminate()
    ''' <summary>
    ''' The three SerialAdd members all take Image and OutBuf ByRef, so an Image value updated by
    ''' one call is what the next call sees, letting calls build up a single output buffer in
    ''' sequence.
    ''' </summary>
    Sub SerialAddPortSelBlock(ByVal DestinationPort As Short, ByRef Image As Short, ByRef OutBuf() As Short, Optional ByVal SkipIfSelected As Boolean = True)
    Sub SerialAddWord(ByRef Image As Short, ByRef newImg As Short, ByRef OutBuf() As Short, Optional ByRef StartPacket As Boolean = False)
    Sub SerialAddBlock(ByRef Image As Short, ByRef data() As Short, ByRef OutBuf() As Short)
    Property ReadBiasSettleTime_mS() As Single
    Property CalSwitch() As Boolean
    Sub AutoLoGainCal(Optional ByVal chan As Short = 2)
    Function GetRegWord(ByVal Addr As Short) As Short
    Function GetRegBits(ByVal Addr As Short, ByVal mask As Short) As Short
    Sub SetRegWord(ByVal Addr As Short, ByVal val_Renamed As Short)
    Sub SetRegBits(ByVal Addr As Short, ByVal mask As Short, ByVal val_Renamed As Short)
    Sub SetRegBlock(ByVal Addr As Short, ByRef buffer() As Short, ByVal TimeoutSec As Single)
    ' Members QST2001Plus implements for this interface; appended so earlier vtable slots keep
    ' their positions.
    ReadOnly Property EventInterests() As Integer
    ''' <summary>
    ''' doConnect is a ByRef Byte, so the implementation can write back into the caller's variable.
    ''' </summary>
    Sub ConnectHead(ByRef doConnect As Byte)
    Sub GetChannels(ByRef Channels() As Short)
    Function GetNewProperties2(ByRef propDetails(,) As String) As Object
    ''' <summary>
    ''' Write-only: a callback object can be supplied but not read back through this interface.
    ''' </summary>
    WriteOnly Property NetHostCallBack() As Object
    Sub SetChannels(ByRef Channels() As Short)
    Sub SetupOpenClose(ByVal DoOpen As Boolean)
    ''' <summary>
    ''' doStart is ByRef, so the implementation can change the caller's flag.
    ''' </summary>
    Sub StartStop(ByRef doStart As Boolean)
    ReadOnly Property UserControl() As String
    ''' <summary>
    ''' CurrentHeadInitiate takes the head number ByRef while CurrentHeadTerminate takes it ByVal,
    ''' so only the initiate call can write back to the caller.
    ''' </summary>
    Sub CurrentHeadInitiate(ByRef hdnum As Short)
    Sub CurrentHeadTerminate(ByVal hdNum As Short)
    ReadOnly Property LicenseValid() As Short
    Property MagnetResp() As Single
    ReadOnly Property AmpGainNew(ByVal ChanNum As Short) As Single
    Sub ResetDCGain(ByRef forHighGain As Boolean)
    ReadOnly Property DCVGain(ByVal chan As Short) As Double
    Function ExePreampGainFormula(ByVal formulastr As String) As Double
    Sub ReDimPDBuffer2(ByVal Avg As Short, ByVal TotCycle As Short, ByRef pdBuffer(,,) As Single)
    ''' <summary>
    ''' Each event's signature comes from a delegate declared in QST2001Plus, so any implementing
    ''' class must raise these with those exact delegate types.
    ''' </summary>
    Event VerifyMagnetResistanceInitiate As QST2001Plus.OnVerifyMagnetResistance
    Event SetFieldInitiate As QST2001Plus.OnSetField
    ''' <summary>
    ''' The CaptureWaveForm and HReadAmp initiate and terminate events share the OnHReadAmp
    ''' delegate, so one handler signature serves all four; the SetBias and GetBias events below
    ''' likewise share OnBias.
    ''' </summary>
    Event CaptureWaveFormInitiate As QST2001Plus.OnHReadAmp
    Event CaptureWaveFormTerminate As QST2001Plus.OnHReadAmp
    Event HReadAmpInitiate As QST2001Plus.OnHReadAmp
    Event HReadAmpTerminate As QST2001Plus.OnHReadAmp
    Event PreampABHVEvent As QST2001Plus.OnPreampABHVEvent
    Event PreampBiasOnDuringWrite As QST2001Plus.OnPreampBiasOnDuringWrite
    Event SetBiasInitiate As QST2001Plus.OnBias
    Event SetBiasTerminate As QST2001Plus.OnBias
    Event GetBiasInitiate As QST2001Plus.OnBias
    Event GetBiasTerminate As QST2001Plus.OnBias
End Interface
''' <summary>
''' Dispatch-only source interface: COM sinks are called through IDispatch by these DispIds, so
''' renumbering an id breaks sinks written against the current numbers.
''' </summary>
<Guid("54C6A213-007B-4095-82F7-39B9C33F6496")> <InterfaceType(ComInterfaceType.InterfaceIsIDispatch)> <ComVisible(True)> Public Interface iQST2001PlusEvents
    <DispId(1)> Sub SetBiasInitiate(ByVal chan As Short, ByRef Bias As Single)
    <DispId(2)> Sub SetBiasTerminate(ByVal chan As Short, ByRef Bias As Single)
    ''' <summary>
    ''' From, to and delay are ByRef, so a sink can alter them during the callback.
    ''' </summary>
    <DispId(3)> Sub SetFieldInitiate(ByVal chan As Short, ByRef Fromfield As Single, ByRef toField As Single, ByRef delayuS As Single)
    <DispId(4)> Sub PreampABHVEvent(ByVal mode As Boolean)
    <DispId(5)> Sub GetBiasInitiate(ByVal chan As Short, ByRef Bias As Single)
    <DispId(6)> Sub GetBiasTerminate(ByVal chan As Short, ByRef Bias As Single)
    <DispId(7)> Sub PreampBiasOnDuringWrite(ByVal mode As Boolean)
    <DispId(8)> Sub GetResOffsetTerminate(ByRef GetResOffs As Single)
    <DispId(9)> Sub CaptureWaveFormInitiate()
    <DispId(10)> Sub CaptureWaveFormTerminate()
    <DispId(11)> Sub evSensorsEnabled(ByRef mode As Boolean)
    <DispId(12)> Sub HReadAmpInitiate()
    <DispId(13)> Sub HReadAmpTerminate()
    ''' <summary>
    ''' Every parameter is ByRef, so a sink can change the multipliers and set MagResOk,
    ''' StopMagResChecking and MagResError during the callback.
    ''' </summary>
    <DispId(14)> Sub VerifyMagnetResistanceInitiate(ByRef MagResTooLowMult As Single, ByRef MagResTooHighMult As Single, ByRef MagResOk As Boolean, ByRef StopMagResChecking As Boolean, ByRef MagResError As String)

End Interface

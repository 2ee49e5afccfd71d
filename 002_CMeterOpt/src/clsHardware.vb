' Drives a capacitance and resistance meter board over a serial link through the Quasi97 hardware
' object, using calibration values held in a Quasi97 EEPROM image and per-channel cable offsets
' kept in an XML file. Initialize must run first: it builds the EEPROM description, reads the
' board and decides whether the board is present. A measurement always runs StartMeasure, then
' LoadResultsNew (which calls WaitForResults), then GetCapacitance or GetResistance. MeasState
' enforces that order, and the getters return -2 until results are loaded. Cable offsets are saved
' and restored per tester configuration number, and are only accepted when the stored serial
' number matches LastDetectedT_SN.
Imports System.IO
Imports System.Xml
Imports System.Runtime.InteropServices
Imports Quasi97

''' <summary>
''' Exposed to COM with a dual class interface, so COM clients can call the public members directly.
''' </summary>
<ComVisible(True)> <ClassInterface(ClassInterfaceType.AutoDual)> _
Public Class clsHardware
    ''' <summary>
    ''' Every RaiseEvent in this class passes 0 as the progress value, so only the status text
    ''' changes.
    ''' </summary>
    Public Event UpdateUserFeedback(ByRef laststatus As String, ByRef prg As Single)

#Region "Constants"
    ''' <summary>
    ''' Passed as the EEPROM AddressType in InitEEPROM.
    ''' </summary>
    Const EEEXTCTL As Integer = 3
    ''' <summary>
    ''' Set by Initialize; QSTHDW is its hardware object, and every serial routine below goes
    ''' through it.
    ''' </summary>
    Friend qst As Quasi97.Application
    Friend QSTHDW As Quasi97.QST2001Plus
    ''' <summary>
    ''' Created by InitEEPROM; every gain, offset and feature value is parsed from its field text.
    ''' </summary>
    Public EEMain As Quasi97.EEFrEnd

#Region "EEPROM Fields"
    ''' <summary>
    ''' Each value is the position of the matching AddItem call in InitEEPROM. Fields 9..12 are the
    ''' four channel parasitics, which CapOffset reaches as 9 + chan.
    ''' </summary>
    Public Enum eeFields As Short
        BRDID = 0
        BRDSN = 1
        brdRev = 2
        BRDCRC = 3
        eCapGain = 4
        ecapoffset = 5
        eresgain = 6
        eresoffset = 7
        RefCapnF = 8
        ecapoffset1 = 9
        ecapoffset2 = 10
        ecapoffset3 = 11
        ecapoffset4 = 12
        eFeatures = 13
    End Enum

#End Region

    ''' <summary>
    ''' A resistance request also sets bit 0 (StartMeasure writes &amp;H81), so the board measures
    ''' capacitance too, which GetResistance divides by. Within each channel's 8-byte result block,
    ''' the capacitance mantissa starts at byte 0, the divisor at byte 2 and the resistance at byte
    ''' 4.
    ''' </summary>
    Private Enum REGBits As Byte
        MaskMeas_r = 128
        MaskMeas_CCRef = 16
        MaskMeas_c = 1
        CMDReg_MStart = 1
        Status_MBusy = 1
        Status_EEBusy = 128
        Result_CManOffs = 0
        Result_CDivOffs = 2
        Result_ROffs = 4
        Result_CMantBitSize = 16
        Result_CDivBitSize = 16
        Result_RBitSize = 24
    End Enum

    ''' <summary>
    ''' StartMeasure writes 7 bytes from MASKMeas (64): mask bytes land at 64..68, the timeout at 69
    ''' and the start bit at 70 (CMDReg). Channel i's results start at 72 + 8*i, so the reference
    ''' channel 4 starts at 104.
    ''' </summary>
    Private Enum REGs As Byte
        Status = 71
        Result0 = 72
        ResultSize = 8
        CMDReg = 70
        MASKMeas = 64
    End Enum

    ''' <summary>
    ''' Always the first byte of a serial frame, and it selects the transfer type.
    ''' </summary>
    Public Enum TNOpCodes As Byte
        TN_CMD = 192
        TN_READ = 176
        TN_WRITE = 160
        TN_STATUS = 208
    End Enum

#End Region

#Region "Internal Variables"
    Const errModID As String = "clsHOption: "
    Private mvarPresent As Boolean
    Public brdAddr As Short
    ''' <summary>
    ''' Mirrors only the bytes sent by SerialWrite, indexed by register address. Reads never update
    ''' it, and GetImage returns from it.
    ''' </summary>
    Dim RegImg(255) As Byte '256 registers in the current design
    ''' <summary>
    ''' Wait limit passed to WaitForResults, compared against elapsed milliseconds.
    ''' </summary>
    Dim LoadTimeOut As Single = 10000
    ''' <summary>
    ''' Step index, not a time value; the ResTimeout property converts between the two. StartMeasure
    ''' sends it as register 69.
    ''' </summary>
    Dim mvarResTimeout As Byte
    ''' <summary>
    ''' Five entries each; index 4 is the reference channel. A NaN value means the channel was not
    ''' measured, and +Infinity means it was out of range.
    ''' </summary>
    Dim LastRawCapValues(4) As Single
    Dim LastRawResValues(4) As Single
    ''' <summary>
    ''' Holds the mask byte last sent for each channel. LoadResultsNew uses it to choose which
    ''' results to read, and GetCapacitance uses it to check the reference bit.
    ''' </summary>
    Dim LastMask(4) As Byte


    ''' <summary>
    ''' Starts at 0, which is none of the enum values, so the getters return -2 and LoadResultsNew
    ''' throws until StartMeasure runs.
    ''' </summary>
    Dim MeasState As MeasStates
    Private Enum MeasStates As Short
        Started = 1
        MeasDone = 2
        ResultLoaded = 3
    End Enum

    ''' <summary>
    ''' Filled only by LoadProgram2; StoreParameters and FlushCableOffsets edit it and write it back
    ''' to dbFileName.
    ''' </summary>
    Private xmlDOC As XmlDocument
    Friend dbFileName As String
    Public LastProgramLoadT_Config As Short
    Public LastProgramLoadT_SN As String
    Public LastDetectedT_SN As String
    Public CableOffsetsEnabled As Boolean

    ''' <summary>
    ''' When this bit is clear in the EEPROM Features field, LoadResultsNew forces the top bit of
    ''' each capacitance mantissa on.
    ''' </summary>
    Private Enum FeatVect As Integer
        MSBCorrectDisable = 1
    End Enum

    'Parasitic  When using it with Capacitance reference what is being measured is
    'Cdut+WhAT  Cref+What. 
    Private mvarCableOffsets() As Single
    ''' <summary>
    ''' 0 turns off the over-range check in LoadResultsNew. Initialize sets 45000 for board
    ''' revisions up to B.
    ''' </summary>
    Private CapMaxpF As Single
#End Region

#Region "Properties"

    ''' <summary>
    ''' Features is stored as hex text, so "1" parses to 1 and turns MSB correction off. Text that
    ''' is not hex makes Integer.Parse throw.
    ''' </summary>
    Public ReadOnly Property FeatureVector As Integer
        Get
            Return Integer.Parse(EEMain.EEGetField(eeFields.eFeatures), Globalization.NumberStyles.HexNumber)
        End Get

    End Property

    ''' <summary>
    ''' Default property covering channels 0..3. Out-of-range reads return 0 and writes are ignored,
    ''' so channel 4 never has a cable offset subtracted in GetCapacitance.
    ''' </summary>
    Default Public Property CableOffset(ByVal chNum As Short) As Single
        Get
            If chNum >= 0 And chNum <= 3 Then
                Return mvarCableOffsets(chNum)
            Else
                Return 0
            End If
        End Get
        Set(ByVal value As Single)
            If chNum >= 0 And chNum <= 3 Then
                mvarCableOffsets(chNum) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' One step is (3300-13)/256 ≈ 12.84, so the value is index*12.84 + 13. The default index 128
    ''' reads as about 1656.5. Values outside 13..3300 are ignored when set, and others are rounded
    ''' to the nearest step.
    ''' </summary>
    Public Property ResTimeout As Single
        Get
            Return mvarResTimeout * ((ResTimeoutMax - ResTimeoutMin) / ResTimeoutSteps) + ResTimeoutMin
        End Get
        Set(ByVal value As Single)
            If value >= ResTimeoutMin And value <= ResTimeoutMax Then
                mvarResTimeout = Math.Min((value - ResTimeoutMin) / ((ResTimeoutMax - ResTimeoutMin) / ResTimeoutSteps), Byte.MaxValue)
            End If
        End Set
    End Property

    Public ReadOnly Property ResTimeoutMin As Single
        Get
            Return 13
        End Get
    End Property

    Public ReadOnly Property ResTimeoutMax As Single
        Get
            Return 3300
        End Get

    End Property

    ''' <summary>
    ''' The index tops out at 255, so setting 3300 stores 255, which reads back as about 3287.2.
    ''' </summary>
    Public ReadOnly Property ResTimeoutSteps As Single
        Get
            Return 256
        End Get
    End Property

    ''' <summary>
    ''' Each read parses the EEPROM field text again, and Single.Parse throws on text that is not
    ''' numeric. Each write goes to column 1 of EEImg.
    ''' </summary>
    Friend Property CapGain As Single
        Get
            Return Single.Parse(EEMain.EEGetField(eeFields.eCapGain))
        End Get
        Set(ByVal value As Single)
            EEMain.EEImg.Value(eeFields.eCapGain, 1) = value
        End Set
    End Property
    Friend Property ResGain As Single
        Get
            Return Single.Parse(EEMain.EEGetField(eeFields.eresgain))
        End Get
        Set(ByVal value As Single)
            EEMain.EEImg.Value(eeFields.eresgain, 1) = value
        End Set
    End Property
    Friend Property ResOffset As Single
        Get
            Return Single.Parse(EEMain.EEGetField(eeFields.eresoffset))
        End Get
        Set(ByVal value As Single)
            EEMain.EEImg.Value(eeFields.eresoffset, 1) = value
        End Set
    End Property
    ''' <summary>
    ''' chan 4 selects the Cap Ref Offset field, and 0..3 select fields 9..12; for example, chan 2
    ''' maps to field 11 (CH3 Parasitic). Any other channel reads 0 and ignores writes.
    ''' </summary>
    Friend Property CapOffset(ByVal chan As Short) As Single
        Get
            If chan = 4 Then
                Return Single.Parse(EEMain.EEGetField(eeFields.ecapoffset))
            ElseIf chan >= 0 And chan <= 3 Then
                Return Single.Parse(EEMain.EEGetField(9 + chan))
            Else
                Return 0
            End If
        End Get
        Set(ByVal Value As Single)
            If chan = 4 Then
                EEMain.EEImg.Value(eeFields.ecapoffset, 1) = Value
            ElseIf chan >= 0 And chan <= 3 Then
                EEMain.EEImg.Value(9 + chan, 1) = Value
            End If
        End Set
    End Property

#End Region


#Region "Properties"
    ''' <summary>
    ''' True only after Initialize finds the "CMeterBD" board ID and EEPROM initialization
    ''' succeeded.
    ''' </summary>
    Public ReadOnly Property Present() As Boolean
        Get
            Present = mvarPresent
        End Get
    End Property
#End Region

#Region "ProdTestbldr Functions"
    ''' <summary>
    ''' Two-point calibration. The gain is forced to 1 and the offsets to 0 so that readings are
    ''' uncalibrated. The first pass measures channel 0 against the reference capacitor
    ''' (RefCap*1000) and the second pass measures with nothing attached (0). The regression call
    ''' fills Offs and gain from these two pairs. Offs is then reset to RealVal(1) - valRef*gain so
    ''' that the reference channel reads true: with RefCap 3.9, valRef 3000 and gain 1.2, this gives
    ''' Offs = 3900 - 3600 = 300. Channels 0..3 then take their no-load readings as parasitics.
    ''' </summary>
    Public Sub CalibrateCap()
        Const subName As String = "CalibrateCap"
        Dim bGainComplete As Boolean
        Dim bPrevRead As Boolean
        Dim fGainPrev As Single
        Dim fOffset0Prev As Single
        Dim coffset As Single
        Dim MeasVal(1) As Double, RealVal(1) As Double
        Dim Offs As Double
        Dim gain As Double
        Dim temp(4) As Single
        'Everything in nF
        Try
            If qst.QSTHardware.BiasSwitch = False Then Throw New Exception("Please turn on bias before starting calibration.")
            ' Zeroes all four cable offsets, keeping the array size, so GetCapacitance subtracts
            ' nothing extra during calibration.
            ReDim mvarCableOffsets(UBound(mvarCableOffsets))
            fGainPrev = CapGain
            fOffset0Prev = CapOffset(0)
            coffset = CapOffset(4)
            ' Set only after the old values are saved, so a failure at the bias check never
            ' triggers the restore in Finally.
            bPrevRead = True
            CapGain = 1
            CapOffset(0) = 0
            CapOffset(4) = 0
            ' CMask &H11 measures channels 0 and 4, and SmallCMask 1 adds the reference bit on
            ' channel 0.
            StartMeasure(&H11S, 0, &H1S)
            If LoadResultsNew() Then
                Dim valRef As Single = GetCapacitance(4, True)
                ' Makes GetCapacitance skip the reference-count scaling for the channel 0 read
                ' below. The next LoadResultsNew resets this value to NaN anyway.
                LastRawCapValues(4) = Single.PositiveInfinity
                MeasVal(1) = GetCapacitance(0, True)
                RealVal(1) = GetRefCapnF() * 1000
                ' Channels 0..3 with no reference bit and channel 4 not measured, so
                ' LastRawCapValues(4) becomes NaN and later reads skip the scaling as well.
                StartMeasure(&HFS, 0, 0)
                If LoadResultsNew() Then
                    MeasVal(0) = GetCapacitance(0, True)
                    RealVal(0) = 0
                    Quasi97.regress.RegressionLin2(MeasVal, RealVal, 1, Offs, gain, 0)
                    Offs = Offs + RealVal(1) - (valRef * gain + Offs)
                    'clear the cap offset before applying it
                    'after clearing offset take a reading on channels 0..3 as the offset.
                    CapOffset(4) = Offs
                    CapGain = gain
                    CapOffset(0) = 0
                    CapOffset(0) = GetCapacitance(0, True)
                    CapOffset(1) = 0
                    CapOffset(1) = GetCapacitance(1, True)
                    CapOffset(2) = 0
                    CapOffset(2) = GetCapacitance(2, True)
                    CapOffset(3) = 0
                    CapOffset(3) = GetCapacitance(3, True)
                    bGainComplete = True
                End If
            End If
        Catch ex As Exception
            ExceptionHandler(subName, ex, errModID)
        Finally
            ' On failure the gain, the channel 0 parasitic and the reference offset are put back. These setters
            ' change only the EEPROM image.
            If bGainComplete = False AndAlso bPrevRead Then CapGain = fGainPrev : CapOffset(0) = fOffset0Prev : CapOffset(4) = coffset
        End Try
    End Sub

    ''' <summary>
    ''' Each mask has one bit per channel (bit 0 is channel 0, bit 4 is channel 4), and higher bits
    ''' are ignored. For example, CMask &amp;H11 with SmallCMask 1 gives byte 0 = 1 Or 16 = 17 and
    ''' byte 4 = 1. The seven bytes go out in a single write from register 64, ending with the start
    ''' bit.
    ''' </summary>
    Public Sub StartMeasure(ByVal CMask As Short, ByVal RMask As Short, ByVal SmallCMask As Short)
        Dim REGs(6) As Byte
        Dim i As Short
        Dim BitMask As Short
        BitMask = 1
        For i = 0 To 4
            If (RMask And BitMask) <> 0 Then REGs(i) = REGs(i) Or &H81S
            If (SmallCMask And BitMask) <> 0 Then REGs(i) = REGs(i) Or REGBits.MaskMeas_CCRef
            If (CMask And BitMask) <> 0 Then REGs(i) = REGs(i) Or REGBits.MaskMeas_c
            LastMask(i) = REGs(i)
            BitMask = BitMask << 1
        Next
        REGs(5) = mvarResTimeout
        REGs(6) = REGBits.CMDReg_MStart
        SerialWrite(clsHardware.REGs.MASKMeas, REGs)
        MeasState = MeasStates.Started
    End Sub

    ''' <summary>
    ''' The timeout argument is ignored; LoadTimeOut applies instead.
    ''' </summary>
    <Obsolete("use LoadResultsNew")> _
    Public Function LoadResults(ByVal timeoutMs As Single) As Boolean
        Return LoadResultsNew()
    End Function

    ''' <summary>
    ''' Returns False at once unless a measurement was started. Otherwise it reads the status byte
    ''' at least once and keeps polling until the busy bit clears or the timeout passes. On timeout
    ''' the state stays Started, so the wait can be repeated.
    ''' </summary>
    Public Function WaitForResults(ByVal timeoutMs As Single) As Boolean
        Dim sw As New Stopwatch
        If MeasState <> MeasStates.Started Then Return False
        Dim CRResp(0) As Byte
        sw.Reset() : sw.Start()
        Do
            SerialReadStatus(CRResp)
        Loop While (CRResp(0) And REGBits.Status_MBusy) = 1 And sw.ElapsedMilliseconds < timeoutMs
        If (CRResp(0) And REGBits.Status_MBusy) = 0 Then
            MeasState = MeasStates.MeasDone
            Return True
        Else
            MeasState = MeasStates.Started
            Return False
        End If
    End Function

    ''' <summary>
    ''' Throws unless a measurement is pending, so a second call without a new StartMeasure fails.
    ''' If the board is still busy it returns False and the state stays Started. Every channel is
    ''' reset to NaN first, so channels missing from the mask read as NaN.
    ''' </summary>
    Public Function LoadResultsNew() As Boolean
        If MeasState <> MeasStates.Started Then Throw New Exception("Measurement has not been started [" & MeasState & "]")
        WaitForResults(LoadTimeOut)
        If MeasState = MeasStates.MeasDone Then
            Dim CRResp(3) As Byte
            Dim i As Short, offset As Byte
            For i = 0 To 4
                LastRawCapValues(i) = Single.NaN
                LastRawResValues(i) = Single.NaN
                offset = REGs.ResultSize
                If (LastMask(i) <> 0) Then
                    ReDim CRResp(3)
                    SerialRead(REGs.Result0 + i * offset, CRResp)
                    ' The four bytes are little-endian: the mantissa is in bytes 0..1 and the
                    ' divisor in bytes 2..3. For example, 10,39,232,3 gives Cap 10000 and
                    ' DivFactor 1000.
                    Dim DivFactor As Integer = CRResp(3) * 256 + CRResp(2)
                    Dim Cap As Integer = CRResp(1) * 256 + CRResp(0)
                    If (FeatureVector And FeatVect.MSBCorrectDisable) = 0 Then
                        ' With correction on, the mantissa 10000 (&H2710) becomes &HA710 = 42768,
                        ' so the raw value is 42.768 instead of 10.
                        Cap = Cap Or &H8000
                    End If
                    ' A zero divisor means no valid reading, which is stored as +Infinity.
                    If DivFactor Then
                        LastRawCapValues(i) = Cap / DivFactor
                    Else
                        LastRawCapValues(i) = Single.PositiveInfinity
                    End If
                    ' Applies the gain and this channel's offset to the raw value before comparing
                    ' it with the limit. For channel 4, CapOffset(4) is the reference offset.
                    If CapMaxpF > 0 And ((LastRawCapValues(i) * CapGain + CapOffset(i)) > CapMaxpF) Then LastRawCapValues(i) = Single.PositiveInfinity
                End If
                If (LastMask(i) And REGBits.MaskMeas_r) <> 0 Then
                    ReDim CRResp(3)
                    SerialRead(REGs.Result0 + i * offset + REGBits.Result_ROffs, CRResp)
                    ' Bit 7 of byte 3 flags overflow. Otherwise the value is bytes 0..2 plus bit 0
                    ' of byte 3 as bit 24: for example, 0,0,1,1 gives 65536 + 16777216 = 16842752.
                    If CRResp(3) And &H80S Then
                        LastRawResValues(i) = Single.PositiveInfinity
                    Else
                        Dim r As Integer = CRResp(2) * &H10000L + CRResp(1) * 256 + CRResp(0)
                        If CRResp(3) And &H1S Then r = r + &H1000000L
                        LastRawResValues(i) = r
                    End If
                End If
            Next
            MeasState = MeasStates.ResultLoaded
            Return True
        Else : Return False
        End If
    End Function

    ''' <summary>
    ''' Returns -2 before results are loaded and NaN for a channel outside 0..4. Returns NaN when no
    ''' resistance or capacitance reading exists. The raw count is divided by the calibrated
    ''' capacitance of the same channel, taken without the reference subtraction, then scaled by
    ''' ResGain and shifted by ResOffset.
    ''' </summary>
    Public Function GetResistance(ByVal ch As Short) As Single  'result in kohms
        If MeasState <> MeasStates.ResultLoaded Then Return -2
        If ch >= 0 And ch <= 4 Then
            If Single.IsInfinity(LastRawResValues(ch)) Then Return Single.PositiveInfinity
            If Single.IsNaN(LastRawResValues(ch)) Or Single.IsNaN(LastRawCapValues(ch)) Or _
               Single.IsInfinity(LastRawCapValues(ch)) Then Return Single.NaN
            Return CSng(CStr(ResGain)) * (LastRawResValues(ch) / GetCapacitance(ch, True)) + ResOffset
        Else : Return Single.NaN
        End If
    End Function

    ''' <summary>
    ''' Returns -2 before results are loaded and 0 for a channel outside 0..4. Calibration steps run
    ''' in a fixed order: gain and reference offset, then the channel parasitic, then the reference
    ''' capacitor (unless skipped), then the reference-count scaling, then the cable offset. For
    ''' example, with gain 1, offset 0, raw 5000 and parasitic 100, the value is 4900. If the
    ''' reference raw value is 3000 with RefCap 3.9, the divisor is 3900/3000 = 1.3, giving 6370.
    ''' </summary>
    Public Function GetCapacitance(ByVal ch As Short, Optional ByRef skipCRef As Boolean = False) As Single
        If MeasState <> MeasStates.ResultLoaded Then Return -2
        If ch < 0 Or ch > 4 Then Return 0
        If Single.IsNaN(LastRawCapValues(ch)) Then Return Single.NaN
        If Single.IsInfinity(LastRawCapValues(ch)) Then Return Single.PositiveInfinity
        GetCapacitance = CapGain * LastRawCapValues(ch) + CapOffset(4)
        If ch < 4 Then GetCapacitance -= CapOffset(ch)

        ' &H10 is the MaskMeas_CCRef bit that StartMeasure sets from SmallCMask.
        If Not skipCRef And (LastMask(ch) And &H10S) <> 0 Then
            GetCapacitance -= 1000 * Single.Parse(EEMain.EEGetField(eeFields.RefCapnF))
        End If
        If ch < 4 And Not (Single.IsInfinity(LastRawCapValues(4)) Or Single.IsNaN(LastRawCapValues(4))) Then
            'apply the nF per count divisor only if channel is 0 to 3 and the last count is valid.
            Dim divisor As Single = 1000 * GetRefCapnF() / (LastRawCapValues(4) * CapGain + CapOffset(4))
            GetCapacitance *= divisor
        End If
        'Offset are in nF
        GetCapacitance -= Me.CableOffset(ch)
    End Function

    ''' <summary>
    ''' Parsed from EEPROM text, which defaults to "3.9"; callers multiply it by 1000.
    ''' </summary>
    Public Function GetRefCapnF() As Single
        Return Single.Parse(EEMain.EEGetField(eeFields.RefCapnF))
    End Function

    'You need to add fields marked with QSTinternal even though they wont be stored in the eepron.
    'This is because Quasswd will delete EEPROM fields that are not found in here.
    Public Sub InitEEPROM()
        ' Builds a new EEPROM description whose 14 items follow eeFields order, each with a
        ' default value, then replaces any list entry that has the same iD, so repeated calls do
        ' not add duplicates. All exceptions are swallowed, so a failure can leave EEMain partly
        ' built.
        Const subName As String = "InitEEPROM"
        Try
            EEMain = New Quasi97.EEFrEnd
            With EEMain
                .iD = "CMeter Board EEPROM"
                .Address = brdAddr : .AddressType = EEEXTCTL
                .AddItem("Board ID", "CMeterBD")
                .AddItem("Board SN.", "001")
                .AddItem("Board Rev.", "A-A")
                .AddItem("CRC", "0")
                .AddItem("Cap Gain", "1")
                .AddItem("Cap Ref Offset", "0")
                .AddItem("Res Gain", "1")
                .AddItem("Res Offset", "0")
                .AddItem("Ref Cap nF", "3.9")
                .AddItem("CH1 Parasitic", "0")
                .AddItem("CH2 Parasitic", "0")
                .AddItem("CH3 Parasitic", "0")
                .AddItem("CH4 Parasitic", "0")
                .AddItem("Features", "0")
            End With
            EEMain.CRCField = eeFields.BRDCRC
            If Not qst.QSTHardware Is Nothing Then
                Dim eeold As EEPROM
                Try
                    ' Errors during lookup or removal are ignored so that the Add below still
                    ' runs.
                    eeold = qst.QSTHardware.EEPROMList.Find(Function(o) o.iD = EEMain.iD)
                    If eeold IsNot Nothing Then qst.QSTHardware.EEPROMList.Remove(eeold)
                Catch ex As Exception
                End Try
                qst.QSTHardware.EEPROMList.Add(EEMain)
            End If
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Passing Nothing only clears QSTHDW. Otherwise the board is read, and it counts as present
    ''' only if its ID field is "CMeterBD" and the EEPROM read succeeded. The read image is then
    ''' copied into the write image. If the board is not found, CapMaxpF keeps its earlier value.
    ''' </summary>
    Public Sub Initialize(ByRef QSTPtr As Object)
        qst = QSTPtr : modMain.QST = qst
        If Not QSTPtr Is Nothing Then
            QSTHDW = qst.QSTHardware
            InitEEPROM()
            EEMain.EEReceive()
            If EEMain.EEGetReadField(eeFields.BRDID) = "CMeterBD" And EEMain.Initialized = EEPROM.EEPROMINIT.SUCCESS Then
                RaiseEvent UpdateUserFeedback("CMeterBd was detected", 0)
                EEMain.EEImageCopyReadToWrite()
                mvarPresent = True
                ' Compares the character code of the first character that GetSchRev returns for
                ' the Board Rev. field, so revisions A and B get the 45000 limit.
                If Asc(GetSchRev(EEMain.EEGetField(eeFields.brdRev))) <= Asc("B"c) Then
                    CapMaxpF = 45000
                Else
                    CapMaxpF = 0  'disable checking
                End If
            Else
                RaiseEvent UpdateUserFeedback("CMeterBd not found", 0)
                mvarPresent = False
            End If
        Else : QSTHDW = Nothing
        End If
    End Sub

#End Region

#Region "ET Defined"
    ''' <summary>
    ''' Only Addr is range-checked. Addr + UBound(buf) must also stay within 0..255, or the read
    ''' runs past the image.
    ''' </summary>
    Public Sub GetImage(ByVal Addr As Short, ByRef buf() As Byte)
        If Addr < 0 Or Addr > 255 Then Exit Sub
        Dim i As Integer
        For i = 0 To UBound(buf)
            buf(i) = RegImg(Addr + i)
        Next
    End Sub

    ''' <summary>
    ''' Like every serial routine here, it selects the board with ExtCtlIO(brdAddr) before the
    ''' transfer and releases it with ExtCtlIO(0) afterwards. This frame is just the command opcode.
    ''' </summary>
    Public Sub SerialWriteStartMeas()
        Dim CB(0) As Byte
        Dim Bit() As Short = Nothing
        QSTHDW.ExtCtlIO(brdAddr)
        CB(0) = TNOpCodes.TN_CMD 'First byte transmitted is command
        ConvertToBit(CB, Bit)
        QSTHDW.SerialWrite(Bit)
        QSTHDW.ExtCtlIO(0)
    End Sub

    ''' <summary>
    ''' The frame is the write opcode, the start address, then the data bytes written to consecutive
    ''' registers. For example, StartMeasure's 7 bytes become a 9-byte, 72-bit frame. Each byte is
    ''' also copied into RegImg at Addr + i.
    ''' </summary>
    Public Sub SerialWrite(ByVal Addr As Byte, ByRef buf() As Byte)
        Dim i As Integer
        Dim [sByte]() As Byte
        Dim Bit() As Short = Nothing
        QSTHDW.ExtCtlIO(brdAddr)
        ReDim [sByte](UBound(buf) + 2)
        [sByte](0) = TNOpCodes.TN_WRITE 'First byte transmitted is command
        [sByte](1) = Addr
        For i = 0 To UBound(buf)  'Proceed with data.
            [sByte](2 + i) = buf(i)
            RegImg(Addr + i) = buf(i)
        Next
        ConvertToBit([sByte], Bit)
        QSTHDW.SerialWrite(Bit)
        QSTHDW.ExtCtlIO(0)
    End Sub

    ''' <summary>
    ''' Sends only the status opcode, then clocks in 8 bits for each byte of buf. ConvertToByte
    ''' reallocates buf to the same length.
    ''' </summary>
    Public Sub SerialReadStatus(ByRef buf() As Byte)
        Dim Bytes() As Byte
        Dim RBit() As Short
        Dim Bit() As Short = Nothing
        ReDim Bytes(0)
        QSTHDW.ExtCtlIO(brdAddr)
        Bytes(0) = TNOpCodes.TN_STATUS 'First byte transmitted is command
        ConvertToBit(Bytes, Bit)
        QSTHDW.SerialWrite(Bit)
        ReDim RBit(8 * (UBound(buf) + 1) - 1)
        QSTHDW.SerialRead(RBit)
        ConvertToByte(RBit, buf)
        QSTHDW.ExtCtlIO(0)
    End Sub

    ''' <summary>
    ''' Sends the read opcode and start address, then reads 8 bits for each byte of buf from
    ''' consecutive registers. LoadResultsNew passes 4-byte buffers.
    ''' </summary>
    Public Sub SerialRead(ByVal Addr As Byte, ByRef buf() As Byte)
        Dim Bytes() As Byte
        Dim RBit() As Short
        Dim Bit() As Short = Nothing
        ReDim Bytes(1)
        QSTHDW.ExtCtlIO(brdAddr)
        Bytes(0) = TNOpCodes.TN_READ 'First byte transmitted is command
        Bytes(1) = Addr
        ConvertToBit(Bytes, Bit)
        QSTHDW.SerialWrite(Bit)
        ReDim RBit(8 * (UBound(buf) + 1) - 1)
        QSTHDW.SerialRead(RBit)
        ConvertToByte(RBit, buf)
        QSTHDW.ExtCtlIO(0)
    End Sub

#End Region

#Region "Other subs"
    ''' <summary>
    ''' Packs most significant bit first, using only bit 0 of each Short. A trailing partial byte
    ''' keeps zeros in its low bits; for example, 10 bits produce 2 bytes. Dest is reallocated,
    ''' replacing the caller's array.
    ''' </summary>
    Private Sub ConvertToByte(ByRef src() As Short, ByRef Dest() As Byte)
        Dim bitCount As Integer
        Dim byteCounter As Integer
        Dim bits As Integer
        Dim bitMask As Byte
        bits = UBound(src) + 1
        If bits Mod 8 = 0 Then
            ReDim Dest(bits \ 8 - 1)
        Else
            ReDim Dest(bits \ 8)
        End If

        byteCounter = 0 : bitMask = 128
        For bitCount = 0 To bits - 1
            If src(bitCount) And 1 Then Dest(byteCounter) = Dest(byteCounter) Or bitMask
            bitMask >>= 1
            If bitMask = 0 Then byteCounter += 1 : bitMask = 128
        Next
    End Sub

    ''' <summary>
    ''' Expands each byte into 8 Shorts of 0 or 1, most significant bit first. For example, TN_WRITE
    ''' (160, &amp;HA0) becomes 1,0,1,0,0,0,0,0.
    ''' </summary>
    Private Sub ConvertToBit(ByRef src() As Byte, ByRef Dest() As Short)
        Dim i As Integer
        Dim s As Integer
        Dim mask As Byte
        s = 8 * (UBound(src) + 1)
        ReDim Dest(s - 1)
        i = 0 : mask = 128
        For s = 0 To UBound(src)
            mask = 128
            For i = 0 To 7
                If src(s) And mask Then Dest(s * 8 + i) = 1
                mask >>= 1
            Next
        Next
    End Sub

    ''' <summary>
    ''' Setting XmlResolver to Nothing stops the document from resolving external resources when it
    ''' loads. LastRawCapValues stays at 0, but MeasState stays 0 as well, so no reading can be
    ''' returned until a measurement loads.
    ''' </summary>
    Public Sub New()
        Dim i As Integer
        xmlDOC = New XmlDocument
        xmlDOC.XmlResolver = Nothing
        LastProgramLoadT_Config = 0S
        LastProgramLoadT_SN = ""
        dbFileName = AppDataPath & "\CMeterOpt.xml"
        brdAddr = 1
        ReDim mvarCableOffsets(3)
        mvarResTimeout = 128
        CapMaxpF = 0
        For i = 0 To UBound(LastRawResValues)
            LastRawResValues(i) = Single.NaN
        Next
    End Sub

    ''' <summary>
    ''' Measures all five channels with the reference bit set, so each of channels 0..3 has the
    ''' reference capacitor subtracted. A reading above 500 in magnitude prompts the user. Retry
    ''' repeats the whole measurement. Abort zeroes that channel, leaves the later channels at their
    ''' previous values and returns False. Ignore keeps the large value. Failing to load results
    ''' throws.
    ''' </summary>
    Friend Function ZeroOutCablingNoSave() As Boolean
        Dim i As Short
        Dim Bt As MsgBoxResult = MsgBoxResult.Abort
        Dim bRtcode As Boolean = True
        Do
            Bt = MsgBoxResult.Abort
            StartMeasure(&H1FS, 0, &H1FS)
            If LoadResultsNew() Then
                For i = 0 To 3
                    mvarCableOffsets(i) = 0
                    ' The offset is cleared first because GetCapacitance subtracts the current
                    ' cable offset of the same channel.
                    mvarCableOffsets(i) = GetCapacitance(i, False)
                    If Math.Abs(mvarCableOffsets(i)) > 500 Then
                        Bt = MyMesgBox("Error: the cable offset is too big [" & mvarCableOffsets(i).ToString("F1") & " ]. Please ensure that device under test (HSA/HDA or HGA) is removed from the tooling.", MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Critical, "NoiseApp")
                        If Bt = MsgBoxResult.Retry Then Exit For
                        If Bt = MsgBoxResult.Abort Then
                            mvarCableOffsets(i) = 0
                            bRtcode = False : Exit For
                        End If
                    End If
                Next
            Else : bRtcode = False : Throw New Exception("Could not load the results")
            End If
        Loop While Bt = MsgBoxResult.Retry
        Return bRtcode
    End Function

    ''' <summary>
    ''' Writes to XML whichever offsets ZeroOutCablingNoSave left, whatever it returned.
    ''' </summary>
    Public Sub ZeroOutCabling()
        ZeroOutCablingNoSave()
        StoreParameters()
    End Sub

    ''' <summary>
    ''' Records the tester configuration and the last detected serial number, then builds a new
    ''' Config element with SerialNumber and CapOffset0..3. It needs a CMeterOffsets root, which
    ''' exists only after LoadProgram2 has loaded the file; without it the call fails and returns 0.
    ''' </summary>
    Public Function StoreParameters() As Short
        Const subName As String = "StoreParameters"
        Dim i As Integer
        Dim wr As XmlWriter
        Dim xmlEl As XmlElement, xmlCfg As XmlElement
        Try
            LastProgramLoadT_Config = qst.QSTHardware.TesterConfig
            LastProgramLoadT_SN = Me.LastDetectedT_SN
            If xmlDOC Is Nothing Then Throw New Exception("Could not store parameters, because CMeterOpt.xml was not loaded")
            ' The configuration number is written unquoted, so the XPath compares numbers, as in
            ' Config[@ConfNumber=3].
            xmlCfg = xmlDOC.SelectSingleNode("CMeterOffsets/Config[@ConfNumber=" & LastProgramLoadT_Config & "]")
            If Not xmlCfg Is Nothing Then xmlCfg.RemoveAll()
            xmlCfg = xmlDOC.CreateElement("Config")
            xmlCfg.SetAttribute("ConfNumber", LastProgramLoadT_Config)
            xmlDOC.SelectSingleNode("CMeterOffsets").AppendChild(xmlCfg)
            'serial number
            xmlEl = xmlDOC.CreateElement("SerialNumber")
            xmlEl.InnerText = LastProgramLoadT_SN
            xmlCfg.AppendChild(xmlEl)
            For i = 0 To UBound(mvarCableOffsets)
                xmlEl = xmlDOC.CreateElement("CapOffset" & i)
                xmlEl.InnerText = mvarCableOffsets(i)
                xmlCfg.AppendChild(xmlEl)
            Next
            'store on disk
            Try
                wr = XmlWriter.Create(dbFileName, New XmlWriterSettings With {.OmitXmlDeclaration = True, .Indent = True})
                xmlDOC.WriteTo(wr)
                wr.Close()
            Catch ex As Exception
                ExceptionHandler("Storeparameters", ex, errModID)
            End Try
            Return 1
        Catch ex As Exception
            ExceptionHandler("StoreParameters", ex, errModID)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' CShort sits outside any Try, so text that is not numeric throws to the caller.
    ''' </summary>
    <Obsolete("Use LoadProgram2")> _
    Public Function LoadProgram(ByRef ConfNumber As String) As Boolean
        Return LoadProgram2(CShort(ConfNumber))
    End Function

    ''' <summary>
    ''' Hidden from COM, where LoadProgram is the entry point. The offsets are zeroed before any
    ''' lookup, so a missing record, a serial number mismatch or a parse error usually leaves them
    ''' at zero. The record is used only if its SerialNumber text equals LastDetectedT_SN exactly.
    ''' </summary>
    <ComVisible(False)> _
    Public Function LoadProgram2(ConfNumber As Short) As Boolean
        Const subName As String = "LoadProgram"
        Dim i As Short
        Dim xmlEl As XmlElement
        If File.Exists(dbFileName) Then
            'Ok can use this
            Me.CableOffsetsEnabled = True
            ReDim mvarCableOffsets(UBound(mvarCableOffsets))
            Try
                xmlDOC.Load(dbFileName)
                Dim cfgs As XmlNodeList
                cfgs = xmlDOC.SelectNodes("CMeterOffsets/Config")
                If cfgs.Count = 0 Then
                    RaiseEvent UpdateUserFeedback("Can not find any records of CMeterOffsets/Config", 0)
                    Return False
                End If
                Try
                    xmlEl = xmlDOC.SelectSingleNode("CMeterOffsets/Config[@ConfNumber=" & CStr(ConfNumber) & "]")
                    If Not xmlEl Is Nothing Then
                        If (LastDetectedT_SN = xmlEl.SelectSingleNode("SerialNumber").InnerText) Then
                            For i = 0 To 3
                                mvarCableOffsets(i) = CSng(xmlEl.SelectSingleNode("CapOffset" & i).InnerText)
                            Next
                            LastProgramLoadT_Config = ConfNumber
                            LastProgramLoadT_SN = LastDetectedT_SN
                        Else : Return False
                        End If
                    Else : Return False
                    End If
                Catch ex As Exception
                    Return False
                End Try
            Catch ex As Exception
                Return False
            End Try
        Else
            CableOffsetsEnabled = False
            RaiseEvent UpdateUserFeedback("Zero out cable feature disabled " & dbFileName & " missing", 0)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Only drops the hardware references; the EEPROM entry added by InitEEPROM stays in the
    ''' hardware list.
    ''' </summary>
    Public Sub Dispose()
        QSTHDW = Nothing : qst = Nothing : modMain.QST = Nothing
    End Sub

    ''' <summary>
    ''' Empties the root element in memory and writes the file back. The reload then finds no Config
    ''' records, which leaves all cable offsets at zero, and the configuration number is marked as
    ''' -1 afterwards.
    ''' </summary>
    Public Sub FlushCableOffsets()
        Const subName As String = "FlushCableOffsets"
        Dim i As Integer
        Dim xmlCfg As XmlElement
        Dim wr As XmlWriter
        Try
            If Not File.Exists(dbFileName) Then Exit Sub
            xmlCfg = xmlDOC.SelectSingleNode("CMeterOffsets")
            If Not xmlCfg Is Nothing Then xmlCfg.RemoveAll()
            Try
                wr = XmlWriter.Create(dbFileName, New XmlWriterSettings With {.OmitXmlDeclaration = True, .Indent = True})
                xmlDOC.WriteTo(wr)
                wr.Close()
            Catch ex As Exception
                ExceptionHandler("FlushCableOffsets Write", ex, errModID)
            End Try
            LoadProgram2(LastProgramLoadT_Config)
            LastProgramLoadT_Config = -1
        Catch ex As Exception
            ExceptionHandler("FlushCableOffsets", ex, errModID)
        End Try
    End Sub
#End Region

End Class

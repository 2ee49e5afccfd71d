' Represents the HSA/HDA buffer board tester configuration. It holds three EEPROM front ends: the
' buffer board, plus a daughter board and a preamp board that share one address. All three are
' built in the constructor and told apart by board ID in Initialize, which also decides which
' EEPROM keeps the production count. A CPLD on the board is driven over hardware register 160 with
' a bit-serial protocol. SetRegBits edits the RegImage shadow, SetRegister turns a register into
' 16 bits sent most significant first, and WriteDataPacket or ReadDataPacket wraps them in an
' eight-bit header. PowerON must probe the CPLD (VerfiyCPLD) before ProgramCPLD, because software
' control depends on the probe result. Gain, offset and calibration values are read from and
' written to EEPROM fields.
Imports System.Runtime.InteropServices
Imports System.ComponentModel

<ComVisible(True), ClassInterface(ClassInterfaceType.AutoDual)> _
Public Class clsHSABuffBoard : Inherits clsDefTConfig
    Public MuxID As Short
    ''' <summary>
    ''' Both are created in InitDaughterEEPROM with the same address and address type. Initialize
    ''' reads the board ID through DaughterEE to decide which of the two boards is actually fitted.
    ''' </summary>
    Public DaughterEE, PreampBoardEE As EEFrEnd       '' EEPROM on Daughter card
    Private Const ErrModID = "clsHSABuffBoard"
    ''' <summary>
    ''' &amp;H3400 sets bits 10, 12 and 13 of the register 160 word. The 4-wire packet framing
    ''' raises these bits around the header and data and clears them afterwards.
    ''' </summary>
    Private Const ConfigSelectMask As Short = &H3400S       '''2048 + 4096
    ''' <summary>
    ''' Board ID strings compared against field 0 of the daughter-slot EEPROM to tell a preamp board
    ''' from a daughter board.
    ''' </summary>
    Private Const PreampBDString As String = "PREAMPBD"
    Private Const DTBoardID As String = "DTRBRD"

    ''' <summary>
    ''' Multiplier applied to the stored AC gain by the BufferBoardACGain getter. It is 1.0 after
    ''' construction and changes only through SetACGainModifier.
    ''' </summary>
    Private _ACGainModifier As Single
    ''' <summary>
    ''' Set by VerfiyCPLD when register 0 echoes the software-control bit. HSABoardSoftwareControl
    ''' and ProgramCPLD both depend on it.
    ''' </summary>
    Private CPLDDetected As Boolean
    ''' <summary>
    ''' Limits the CPLD probe in VerfiyCPLD to the first call on this instance.
    ''' </summary>
    Private CheckOnce As Boolean = False
    ''' <summary>
    ''' EEPROM that holds the production count: BuffEE or DaughterEE, chosen in Initialize or
    ''' NewDTCardroutine. It stays Nothing until Initialize runs, so ProdCount reads 0 before then.
    ''' </summary>
    Private ProdCountEE As EEFrEnd
    ''' <summary>
    ''' Field index of the count inside ProdCountEE: 10 on the buffer board, 2 on the daughter
    ''' board.
    ''' </summary>
    Private ProdCountField As Short
    ''' <summary>
    ''' Serial number of the buffer board last read or written. An empty value turns off the
    ''' serial-number mismatch check in WriteEEPROM.
    ''' </summary>
    Private LastBoardSN As String = ""
    ''' <summary>
    ''' Chooses between direct serial writes and the block-based 4-wire framing in WriteDataPacket
    ''' and ReadDataPacket.
    ''' </summary>
    Public Use4wireProtocol As Boolean
    Friend Const I2CHeaderAddr As Integer = 24
    ''' <summary>
    ''' Shadow copy of the CPLD registers, indexed by register address. SetRegBits does its
    ''' read-modify-write on this array, not on the hardware, so the array must track every write
    ''' for masked updates to keep the other bits.
    ''' </summary>
    Private RegImage(255) As Integer      'MODIFIED 10/21/2005 - SIZE INCREASED
    Private _DaughterPresent As Boolean
    ''HSA Read Daisy Chain Readback Enable Feature
    Private _RDxReadBackEn As Boolean
    ''' <summary>
    ''' Filled lazily by DaughterBoardSN, and only once a board with the daughter ID has answered.
    ''' </summary>
    Dim _DaughterBoardSN As String = ""
    ''' <summary>
    ''' Serial number read from the count EEPROM during Initialize. Comparing it with a fresh read
    ''' later shows whether the board was swapped.
    ''' </summary>
    Private _ProdCountSN As String = ""
    ''' <summary>
    ''' Index of the serial-number field in ProdCountEE: 2 for the buffer board layout, 1 for the
    ''' daughter layout.
    ''' </summary>
    Private _ProductCountSNField As Short
    Public BuffEE As EEFrEnd
    Public PreampRdBias As clsPreampSrc
    Public RDChan As clsPreampRdChannel
    Public wrBias As New clsHSAPrWriter
    ''' <summary>
    ''' Maps SysParams property names to reset actions, which PropertyChangedhandler runs.
    ''' </summary>
    Private mySysParamList As New Dictionary(Of String, Action(Of clsSystem))
    'Instance Variable for preampIch
    Friend _curPreamp As clsPreampHSA
    Private _PreampBoardPresent As Boolean = False
    ''' <summary>
    ''' PowerON probes the daughter slot again only when the setup file name differs from this
    ''' value.
    ''' </summary>
    Private _previousSetupFileName As String = ""
    '(02/02/2018) - Added property RDXRDYInput to allow the RdX input pin (3 or 5) on the HSA buffer board to be user defined.
    Private _RdxRdyInput As Short = 1
    Private _EnableCheckContact As Boolean

    Private Sub PropertyChangedhandler(sender As Object, e As PropertyChangedEventArgs)
        ' Runs the mapped action only while Quasi.ReadBias is on. The handler is attached in
        ' PowerON and removed in SelectThisTesterConfig.
        If mySysParamList.ContainsKey(e.PropertyName) And (Quasi.ReadBias) Then mySysParamList(e.PropertyName).Invoke(SysParams)
    End Sub

    Public Overrides Property PreampIC() As clsPreampControl
        Get
            Return _curPreamp
        End Get
        Set(ByVal value As clsPreampControl)
            ' Assigning the preamp here also points PreampRdBias and RDChan at it. The constructor
            ' gives them _curPreamp while it is still Nothing, so this setter is what links the
            ' three objects.
            _curPreamp = value
            PreampRdBias.Pr = _curPreamp
            RDChan.Pr = _curPreamp
        End Set
    End Property

    ''' <summary>
    ''' Reads the RD Ioffs field at RDIOff + FieldsPerChan * chnum, so channel 2 maps to 7 + 8*2 =
    ''' 23. A channel outside 0 to 7, or no preamp board, gives 0 on get and is ignored on set.
    ''' Stored values are rounded to two decimals.
    ''' </summary>
    <Obsolete("replaced by clspreampsrc biasgain")> _
    Default Public Property BiasOffset(ByVal chnum As Short) As Single
        Get
            If chnum < 0 Or chnum > 7 Then
                Return 0
            ElseIf PreampBoardPresent Then
                Return CSng(PreampBoardEE.EEGetField(EEPREAMPBRD.RDIOff + EEPREAMPBRD.FieldsPerChan * chnum))
            Else
                Return 0
            End If
        End Get
        Set(ByVal value As Single)
            If Not (chnum < 0 Or chnum > 7) AndAlso PreampBoardPresent Then
                PreampBoardEE.EESetField(EEPREAMPBRD.RDIOff + EEPREAMPBRD.FieldsPerChan * chnum, CStr(Math.Round(value, 2)))
            End If
        End Set
    End Property

    Friend Sub SetACGainModifier(ByRef dat As Single)
        _ACGainModifier = dat
    End Sub

    ''' <summary>
    ''' True only when the CPLD probe succeeded, the board is Gen2, and the current preamp asks for
    ''' software control. VB's And evaluates all three operands, so _curPreamp must be set even when
    ''' the CPLD was not found.
    ''' </summary>
    Public ReadOnly Property HSABoardSoftwareControl() As Boolean
        Get
            Return CPLDDetected And Gen2 And _curPreamp.HSABoardSoftwareControl
        End Get
    End Property

    ''' <summary>
    ''' Upper end of the programmable ABUF gain range. SetAMuxGain uses it with the minimum and step
    ''' count.
    ''' </summary>
    Public ReadOnly Property ABUF_Gain_Max() As Single
        Get
            Return CSng(BuffEE.EEGetField(EEHSABUFFLDS.BRDABUFGainMax))
        End Get
    End Property

    Public ReadOnly Property ABUF_Gain_Min() As Single
        Get
            Return CSng(BuffEE.EEGetField(EEHSABUFFLDS.BRDABUFGAINMIN))
        End Get
    End Property

    Public ReadOnly Property ABUF_Gain_steps() As Single
        Get
            Return CSng(BuffEE.EEGetField(EEHSABUFFLDS.BRDABUFGAINSteps))
        End Get
    End Property

    ''' <summary>
    ''' Needs both feature bit 2 in the features field and a write-image board ID of exactly
    ''' "BUFF-G2".
    ''' </summary>
    Public ReadOnly Property Gen2() As Boolean
        Get
            Return CheckFeatureBit(HSAFeatures.HSAFeatGEN2) And BuffEE.EEGetField(EEHSABUFFLDS.BRDID) = "BUFF-G2"
        End Get
    End Property

    Public ReadOnly Property BoardType() As Short
        Get
            ' Short.Parse throws if the stored board type is not a plain integer string.
            Return Short.Parse(BuffEE.EEGetField(EEHSABUFFLDS.BrdType))
        End Get
    End Property

    ''This class is HSA/HDA Specific - and takes care of what is accessible thru the buffer board.
    ''
    Public Enum BoardTypeEnum As Byte
        brdHDA = 1
    End Enum

    <Flags()> Public Enum DTBoardFeatures As Integer
        RDxInputSwitch = 1
    End Enum

    Public Enum EEDAUGHTERFLDS As Byte
        BRDID = 0
        BRDSN = 1
        BRDPRODCOUNT = 2
        BRDCRC = 3
        BRDFEATURES = 4
    End Enum

    Public Enum EEPREAMPBRD As Byte
        BRDID = 0
        BRDSN = 1
        Preamp = 2
        BRDCRC = 3
        eeSize = 4
        ABHVCor = 5
        RDVOff = 6
        RDIOff = 7
        WRGain = 8
        WROffs = 9
        AuxGain = 10
        AuxOffs = 11
        TAGain = 12
        taoffs = 13
        ''' <summary>
        ''' Number of consecutive fields per channel in the preamp board layout. Channel n's block
        ''' starts at field 6 + 8*n, with RDVOff and RDIOff as offsets inside it.
        ''' </summary>
        FieldsPerChan = 8
    End Enum

    Public Enum EEHSABUFFLDS As Byte
        BRDID = 0
        brdRev = 1
        BRDSN = 2
        BRDPREAMPCHIP = 3
        BRDPREAMPID = 4
        BRDMRRESOFFS = 5
        BRDVCRESOFFS = 6
        BRDQSTSN = 7
        BRDCRC = 8
        BRDVCINDOFFS = 9
        BRDPRODCOUNT = 10
        BRDMAXPRODCOUNT = 11
        BrdType = 12
        ''' <summary>
        ''' Enum values are the field indexes in BuffEE, so they must follow the AddItem order in
        ''' InitEEPROM.
        ''' </summary>
        BRDACGAIN = 13        'HSABufferBoard.v30 
        '(10/03/2011) - Added define of gain modifer
        brdFeatures = 14
        BRDRDCGain = 15
        BRDABHVDCGain = 16
        BRDABHVDCGainch1 = 17
        BRDABUFGainMax = 18     ''Gen 2
        BRDABUFGAINMIN = 19     ''Prgrammbal Preamp Gain
        BRDABUFGAINSteps = 20   ''prgrammable preamp gain
    End Enum

    Friend Enum HSAFeatures As Short
        CustomACTermination = 1
        ''GEN2 Board does not terminate the AC Signal- Preamp Chip does the TErmination
        HSAFeatGEN2 = 2
        '(05/23/2012) - Added a feature bit for the buffer board, allowing for a switchable rdx input.
        RDxInputSwitchable = 4
    End Enum

#Region "72 pin MUX"

    Public Enum HSAReg0 As Integer
        Addr = &H0
        SoftCtrlLong = &H8000
    End Enum

    Public Enum HSAReg1 As Short
        Addr = &H1
        SEN_POL = &H1
        BE_POL = &H2
        RW_POL = &H4
        SCLK_POL = &H8
        SIF_FAST = &H10
        VCPol = &H20
        RDXEN = &H40
        nBHV = &H80
        ''' <summary>
        ''' Two-bit field. SetRegBits shifts a value up by 8 to reach it.
        ''' </summary>
        ABUF_TERM = &H300
        TRM_A1 = &H400
        RHBUFF_DIFF = &H800
        RDY_GND = &H1000
        ExtBias = &H2000
        RSVD = &H4000
        ''' <summary>
        ''' Bit 15. VerfiyCPLD sets it and reads register 0 back to detect the CPLD, and ProgramCPLD
        ''' ORs it into the configuration value.
        ''' </summary>
        SoftwareControl = &H8000S
        SoftCtrlLong = &H8000S
    End Enum

    Public Enum HSAReg2 As Short
        Addr = &H2
        ''' <summary>
        ''' Low two bits of register 2, written from RDXRDYInput.
        ''' </summary>
        RDx3Select = &H3
    End Enum

    Public Enum HSAReg3 As Integer
        Addr = &H3
        ''' <summary>
        ''' The whole 16-bit register holds the ABUF gain step value computed by SetAMuxGain.
        ''' </summary>
        ABUF_Gain = &HFFFF
    End Enum

#End Region

    ''' <summary>
    ''' Parses the write-image features field as hex and checks that every bit of fbit is set. For
    ''' example, "6" gives true for GEN2 (2) and RDxInputSwitchable (4) and false for
    ''' CustomACTermination (1). A non-hex field throws.
    ''' </summary>
    <ComVisible(False)> _
    Friend Function CheckFeatureBit(ByVal fbit As clsHSABuffBoard.HSAFeatures) As Boolean
        Return (Long.Parse(BuffEE.EEGetField(EEHSABUFFLDS.brdFeatures), System.Globalization.NumberStyles.HexNumber) And (fbit)) = fbit
    End Function

    <ComVisible(False)> _
    Friend Function CheckDTFeatureBit(ByVal fbit As DTBoardFeatures) As Boolean
        ' Same hex test as CheckFeatureBit, applied to the daughter EEPROM's feature vector field.
        Return (Long.Parse(DaughterEE.EEGetField(EEDAUGHTERFLDS.BRDFEATURES), System.Globalization.NumberStyles.HexNumber) And (fbit)) = fbit
    End Function

    Public ReadOnly Property DaughterBoardSN() As String
        Get
            ' While the daughter ID has not matched, the cache stays empty and the EEPROM image is
            ' checked again on every call.
            If _DaughterBoardSN = "" Then
                If DaughterEE.EEGetField(EEDAUGHTERFLDS.BRDID) = DTBoardID Then _DaughterBoardSN = DaughterEE.EEGetField(EEDAUGHTERFLDS.BRDSN)
            End If
            Return _DaughterBoardSN
        End Get
    End Property

    Public ReadOnly Property DaughterPresent() As Boolean
        Get
            Return _DaughterPresent
        End Get
    End Property

    Public Property RDxReadBackEn() As Boolean
        Get
            Return _RDxReadBackEn
        End Get
        Set(ByVal value As Boolean)
            ' Three-word frame: 1, 1, then 1 or 0 for enable. It is sent with ext control
            ' selecting the buffer EEPROM address, then ext control is reset to 0.
            Dim trans(2) As Short
            _RDxReadBackEn = value
            trans(0) = 1
            trans(1) = 1
            If value Then trans(2) = 1
            '        ''Set Read bit.
            CurHdw.ExtCtlIO(Me.BuffEE.Address)
            CurHdw.SerialWrite(trans)
            CurHdw.ExtCtlIO(0)
        End Set
    End Property

    Public ReadOnly Property BoardSN() As String
        Get
            Return BuffEE.EEGetField(EEHSABUFFLDS.BRDSN)
        End Get
    End Property

    Public ReadOnly Property PreampBoardPresent() As Boolean
        Get
            Return _PreampBoardPresent
        End Get
    End Property

    Public Property LowGainOffset2(ByVal chnum As Short) As Single
        Get
            ' With a preamp board this uses the RD Voffs field at 6 + 8*chnum, so channel 1 maps
            ' to 14. Without one, every valid channel shares the single HSAUtils.ABHVOffset value.
            If chnum < 0 Or chnum > 7 Then
                Return 0
            ElseIf PreampBoardPresent Then
                Return CSng(PreampBoardEE.EEGetField(EEPREAMPBRD.RDVOff + EEPREAMPBRD.FieldsPerChan * chnum))
            Else
                Return HSAUtils.ABHVOffset
            End If
        End Get
        Set(ByVal Value As Single)
            If Not (chnum < 0 Or chnum > 7) Then
                If PreampBoardPresent Then
                    PreampBoardEE.EESetField(EEPREAMPBRD.RDVOff + EEPREAMPBRD.FieldsPerChan * chnum, CStr(Math.Round(Value, 2)))
                Else
                    HSAUtils.ABHVOffset = Value
                End If
            End If
        End Set
    End Property

    <Obsolete()> _
    Public Property LowGainOffset() As Single
        Get
            Return LowGainOffset2(0)
        End Get
        Set(ByVal value As Single)
            LowGainOffset2(0) = value
        End Set
    End Property

    Public Overrides Property BufferBoardACGain() As Single
        Get
            ' The getter scales the stored value but the setter stores it unscaled. With a
            ' modifier of 2, setting 1.5 then reading returns 3.0.
            Return CSng(BuffEE.EEGetField(EEHSABUFFLDS.BRDACGAIN)) * _ACGainModifier
        End Get
        Set(ByVal value As Single)
            BuffEE.EESetField(EEHSABUFFLDS.BRDACGAIN, CStr(value))
        End Set
    End Property

    Public Property ProdCount() As Single
        Get
            If ProdCountEE Is Nothing Then
                Return 0
            Else
                ' Reads column 1 of the count EEPROM image and returns 0 until Initialize has
                ' chosen ProdCountEE.
                Return Single.Parse(ProdCountEE.EEImg(ProdCountField, 1).ToString)
            End If
        End Get
        Set(ByVal value As Single)
            ProdCountEE.EEImg.xSet(ProdCountField, 1, value)
            ' Only multiples of 250 go to the device: a count of 499 stays in the image and 500
            ' triggers WriteProdCountToEEPROM.
            If CLng(ProdCountEE.EEImg(ProdCountField, 1)) Mod 250 = 0 Then
                WriteProdCountToEEPROM()
            End If
        End Set
    End Property

    Public ReadOnly Property MaxProdCount() As Single
        Get
            ' The default field value is -1, which ProdEvents_RunTestInitiate treats as no limit.
            Return Single.Parse(BuffEE.EEImg(EEHSABUFFLDS.BRDMAXPRODCOUNT, 1).ToString)
        End Get
    End Property

    Public ReadOnly Property TargetPreampChip() As String
        Get
            ' When tester config ext bit 16 is set, the preamp chip name comes from the preamp
            ' board EEPROM, otherwise from the buffer board.
            If (CurHdw.TesterConfigExt And 16) <> 0 Then
                Return PreampBoardEE.EEGetField(EEPREAMPBRD.Preamp)
            Else
                Return BuffEE.EEGetField(EEHSABUFFLDS.BRDPREAMPCHIP)
            End If
        End Get
    End Property

    Public ReadOnly Property DCGain() As Single
        Get
            Dim gain As Single
            ' The base gain is picked in this order: the preamp's software-set ABUF gain, then the
            ' RD DC gain if preamp feature bit 64 is set, otherwise the ABHV DC gain.
            If HSABoardSoftwareControl Then
                gain = _curPreamp.ABufGain
            ElseIf (PreampIC.FeatureVectorL And 64) <> 0 Then
                gain = CSng(BuffEE.EEGetField(EEHSABUFFLDS.BRDRDCGain))
            Else
                gain = CSng(BuffEE.EEGetField(EEHSABUFFLDS.BRDABHVDCGain))
            End If
            ' Scales by the ABHV Gain Cor percentage from the preamp board image. A base of 2 with
            ' a correction of 98.5 gives 1.97, and the default 100.00 leaves the gain unchanged.
            gain = gain * (CSng(PreampBoardEE.EEGetField(EEPREAMPBRD.ABHVCor)) / 100)
            Return gain
        End Get
    End Property

    Public ReadOnly Property DCGainCH1() As Single
        Get
            Return CSng(BuffEE.EEGetField(EEHSABUFFLDS.BRDABHVDCGainch1))
        End Get
    End Property

    Public Sub SetAMuxGain(ByRef Gain As Single)
        Dim regVal As Integer
        ' With the defaults 4.3, 0 and 65535 the step is about 6.56e-5, so a gain of 2.15 gives a
        ' register value of about 32768.
        Dim stepSize As Single = (ABUF_Gain_Max - ABUF_Gain_Min) / ABUF_Gain_steps
        regVal = CInt((Gain - ABUF_Gain_Min) / stepSize)
        SetRegBits(HSAReg3.Addr, HSAReg3.ABUF_Gain, regVal)
    End Sub

    Private Function ShiftBinToLeft(ByRef Value As Integer, ByVal nop As Integer) As Integer
        ' Value is ByRef, so the caller's variable is shifted as well.
        Value = Value << nop
        Return Value
    End Function

    ''' <summary>
    ''' Returns the bit index of the lowest set bit, so &amp;H300 gives 8. A zero mask returns 0 and
    ''' skips the loop, which would otherwise never end.
    ''' </summary>
    Private Function PosToLowest(ByVal mask As Integer) As Integer
        Dim pos As Integer = 0
        If mask <> 0 Then
            Do While (mask And 1) = 0
                pos += 1
                mask >>= 1
            Loop
        End If
        Return pos
    End Function

    Public Sub SetRegBits(ByRef Addr As Short, ByRef mask As Integer, ByVal val_Renamed As Integer)
        Try
            ' Clears the masked bits in the shadow, then inserts the value shifted to the mask's
            ' lowest bit. Bits that land outside the mask are dropped: value 2 with mask &H300
            ' gives &H200, while 5 gives &H100. The whole register is then sent.
            RegImage(Addr) = RegImage(Addr) And Not mask
            RegImage(Addr) = RegImage(Addr) Or (mask And ShiftBinToLeft(val_Renamed, PosToLowest(mask)))
            SetRegister(Addr, RegImage(Addr))
        Catch ex As Exception
            ExceptionHandler("SetRegBits", ex, ErrModID)
        End Try
    End Sub

    Public Sub SetRegister(ByRef Addr As Short, ByRef data As Integer)
        ' The shadow is updated before sending, so it holds the new value even if the write fails.
        RegImage(Addr) = data
        Dim buf(15) As Short
        ' Together with the next step this keeps only the low 16 bits of data. Higher bits are
        ' never sent.
        Dim bits As Integer = data And &H7FFF
        If (data And &H8000) <> 0 Then
            bits = bits Or &H8000
        End If
        Dim bitPos As Short = 15
        Dim count As Short
        ' Fills buf most significant bit first: buf(0) is bit 15 and buf(15) is bit 0, so &H8001
        ' sets buf(0) and buf(15).
        For count = 0 To 15
            buf(bitPos) = CShort(bits And 1)
            bits = bits \ 2
            bitPos -= 1S
        Next
        WriteDataPacket(Addr, buf)
    End Sub

    Private Sub WriteDataPacket(ByRef Addr As Short, ByRef buf() As Short)
        Try
            Dim hdr(7) As Short
            ' Header bits: a leading 0 marks a write, then three 0s, a fixed 1, and address bits
            ' A2, A1, A0. Address 3 gives 0,0,0,0,1,0,1,1. Only the low three address bits are
            ' sent.
            hdr(0) = 0
            hdr(1) = 0
            hdr(2) = 0
            hdr(3) = 0
            hdr(4) = 1
            hdr(5) = CShort((Addr And 4) \ 4)
            hdr(6) = CShort((Addr And 2) \ 2)
            hdr(7) = CShort((Addr And 1) \ 1)
            Dim word As Short
            Dim block As Short() = Nothing
            If Not Use4wireProtocol Then
                ' Direct mode raises bit 64 of register 160 for the length of the header and data
                ' transfer, then lowers it.
                CurHdw.SetRegBits(160, 64, 64)
                CurHdw.SerialWrite(hdr)
                CurHdw.SerialWrite(buf)
                CurHdw.SetRegBits(160, 64, 0)
            Else
                word = CurHdw.GetRegWord(160)
                ' 4-wire mode builds one block: set bit &H80 with config select cleared, select
                ' port 2, raise config select, add header and data, then drop config select.
                ' SetRegBlock sends it all in one call.
                CurHdw.SerialAddWord(word, (word Or &H80S) And Not ConfigSelectMask, block, True)
                CurHdw.SerialAddPortSelBlock(2, word, block, True)
                CurHdw.SerialAddWord(word, word Or ConfigSelectMask, block, False)
                CurHdw.SerialAddBlock(word, hdr, block)
                CurHdw.SerialAddBlock(word, buf, block)
                CurHdw.SerialAddWord(word, word And Not ConfigSelectMask, block, False)
                CurHdw.SetRegBlock(160, block, 0.1!)
            End If
        Catch ex As Exception
            ExceptionHandler("WriteDataPacket", ex, ErrModID)
        End Try
    End Sub

    Public Function GetRegBits(ByRef Addr As Short, ByRef mask As Short) As Integer
        ' Reads the register from hardware and returns 1 if any mask bit is set, otherwise 0.
        If (GetRegister(Addr) And mask) <> 0 Then
            Return 1
        Else
            Return 0
        End If
    End Function

    Public Function GetRegister(ByRef Addr As Short, Optional ByRef GetRegImage As Boolean = False) As Integer
        Dim result As Integer
        Dim buf(15) As Short
        If Not GetRegImage Then
            ReadDataPacket(Addr, buf)
            result = 0
            Dim i As Short
            For i = 0 To UBound(buf)
                ' Rebuilds the value most significant bit first by doubling and ORing each bit.
                ' The shadow is not updated from a hardware read.
                result = 2 * result Or buf(i)
            Next
        Else
            ' Returns the shadow without touching the bus, so it only reflects what this class
            ' last wrote.
            result = RegImage(Addr)
        End If
        Return result
    End Function

    Private Sub ReadDataPacket(ByRef Addr As Short, ByRef buf() As Short)
        Try
            Dim hdr(7) As Short
            ' Same header as WriteDataPacket except the leading 1, which marks a read.
            hdr(0) = 1
            hdr(1) = 0
            hdr(2) = 0
            hdr(3) = 0
            hdr(4) = 1
            hdr(5) = CShort((Addr And 4) \ 4)
            hdr(6) = CShort((Addr And 2) \ 2)
            hdr(7) = CShort((Addr And 1) \ 1)
            Dim word As Short
            Dim block As Short() = Nothing
            If Not Use4wireProtocol Then
                CurHdw.SetRegBits(160, 64, 64)
                CurHdw.SerialWrite(hdr)
                CurHdw.SerialRead(buf)
                CurHdw.SetRegBits(160, 64, 0)
            Else
                word = CurHdw.GetRegWord(160)
                CurHdw.SerialAddWord(word, word Or &H80S, block, True)
                CurHdw.SerialAddPortSelBlock(2, word, block, True)
                CurHdw.SerialAddWord(word, word Or ConfigSelectMask, block, False)
                CurHdw.SerialAddBlock(word, hdr, block)
                ' In 4-wire mode bit &H80 is dropped after the header so the read can follow.
                ' After SerialRead, register 160 is rewritten with config select cleared.
                CurHdw.SerialAddWord(word, word And Not &H80S, block, False)
                CurHdw.SetRegBlock(160, block, 0.1!)
                CurHdw.SerialRead(buf)
                CurHdw.SetRegWord(160, word And Not ConfigSelectMask)
            End If
        Catch ex As Exception
            ExceptionHandler("ReadDataPacket", ex, ErrModID)
        End Try
    End Sub

    Public Sub WriteEEPROM(ByRef VerifySN As Boolean)
        ' With verification, the board is read again and its serial number compared with the write
        ' image. A mismatch, once a board serial has been recorded, shows a message and skips the
        ' write entirely.
        If VerifySN Then       ''eeprom writes may have been unverified. so dont verify serial number of the board.
            BuffEE.EEReceive()
            If BuffEE.EEGetReadField(EEHSABUFFLDS.BRDSN) <> BoardSN And LastBoardSN <> "" Then
                gUserMsgBox("Buffer Board SN does not match intialized board EEPROM. Please restart software.", MsgBoxStyle.SystemModal, "Quasi 97", 0)
                Return
            End If
            Me.BuffEE.EESend(False)
            LastBoardSN = BoardSN
        Else
            Me.BuffEE.EESend(False)
            ' After either path, LastBoardSN takes the serial number from the write image that was
            ' just sent.
            LastBoardSN = BoardSN       ''Accept last Board ID read/Or last board ID Written
        End If
    End Sub

    Public Sub InitEEPROM()
        Dim brdNumber As String
        Try
            BuffEE = New EEFrEnd
            ' AddItem order sets the field indexes and must match EEHSABUFFLDS (0 to 20). Board
            ' Rev and Board SN are protected fields.
            With BuffEE
                .iD = "HSA Buffer Board EEPROM"
                .Address = &H2
                .AddressType = EEFrEnd.EETYPE.EEEXTCTL
                '(10/10/2011) - Added Board Rev to the Buff Board EEPROM
                .AddItem("Board ID", "BUFF")
                .AddItem("Board Rev.", "A-A")
                .AddItem("Board SN.", "001")
                .AddItem("Preamp Chip", "")
                .AddItem("Preamp Chip ID #", "")
                .AddItem("MR Res Offset", "0")
                .AddItem("VC Res Offset", "0")
                .AddItem("QST SN", "0")
                .AddItem("CRC", "0")
                .AddItem("VC Ind Offset", "0")
                .AddItem("Production Count", "0")
                .AddItem("Max Production Count", "-1")
                .AddItem("Board Type", "0")
                '(10/03/2011) - Buffer Board configuration string length has increased,added AC Gain field
                .AddItem("AC Gain", 1)           'gain modifier
                .AddItem("Features", "0")
                .AddItem("DC Gain (R)", "2")
                .AddItem("DC Gain ABHV", "2")
                .AddItem("DC Gain ABHV (CH1)", "2")
                ''HSA ABHV Setup For Gen 2
                .AddItem("ABUF Gain Max", "4.3")
                .AddItem("ABUF Gain Min", "0")
                .AddItem("ABUF Gain Steps", "65535")

                .CRCField = EEHSABUFFLDS.BRDCRC
                .ProtectedFields.Clear()
                .ProtectedFields.AddRange(New Short() {EEHSABUFFLDS.brdRev, EEHSABUFFLDS.BRDSN})

                ' For a muxed board the ID gets a one-based prefix, so MuxedBRDNum 1 gives "[2] ".
                If MuxedBRDNum > 0 Then
                    brdNumber = "[" & CStr(MuxedBRDNum + 1) & "] "
                    ' set board number                      
                    BuffEE.MuxID = CShort(MuxedBRDNum + 1)
                    BuffEE.iD = brdNumber & BuffEE.iD
                End If
                CurHdw.AddEE(BuffEE)
            End With
        Catch ex As Exception
            ExceptionHandler("InitEEPROM", ex, ErrModID)
        End Try
    End Sub

    Public Sub InitDaughterEEPROM()
        Dim brdNumber As String
        Dim i As Short
        Try
            DaughterEE = New EEFrEnd
            ' Field order must match EEDAUGHTERFLDS (0 to 4). Only the serial number is protected.
            With DaughterEE           ''BEWARE - the CPLD is set to program this address !!!!!!!!!!!!!!!!!!!!!!!!
                .iD = "Daughter Board EEPROM"
                .Address = &H2           '''THIS IS DECODED IN CPLD. as bit 12 --- BE VERY Careful with same address for Preamp.
                .AddressType = EEFrEnd.EETYPE.EEDAUGHTERBRD
                .AddItem("Board ID", DTBoardID)
                .AddItem("Board SN.", "0")
                .AddItem("Production Count", "0")
                .AddItem("CRC", "0")
                .AddItem("Feature Vector", "0")
                .CRCField = EEDAUGHTERFLDS.BRDCRC

                .ProtectedFields.Clear()
                .ProtectedFields.AddRange(New Short() {EEDAUGHTERFLDS.BRDSN})

                '(08/17/2011) - Added daughterboard Ipr output offset parameters
                PreampBoardEE = New EEFrEnd
                ' Same address and type as DaughterEE, so both objects reach the same device and
                ' are told apart by field 0.
                With PreampBoardEE
                    .iD = "Preamp Board EEPROM"
                    .Address = &H2      ''For this implementation must use the frontEnd object.
                    '''THIS IS DECODED IN CPLD. as bit 12 --------- - the CPLD is set to program this address !!!!!!!!!!!!!!!!!!!!!!!!
                    .AddressType = EEFrEnd.EETYPE.EEDAUGHTERBRD
                    .EESizeFieldidx = EEPREAMPBRD.eeSize ' Size Of This Header.
                    .CRCField = EEPREAMPBRD.BRDCRC  'CRC
                    .ProtectedFields.Clear()
                    .ProtectedFields.AddRange(New Short() {EEPREAMPBRD.BRDSN})
                    ' Five header fields and the ABHV correction are followed by eight fields per
                    ' channel for channels 0 to 9. This matches the EEPREAMPBRD offsets and
                    ' FieldsPerChan.
                    .AddItem("Board ID", PreampBDString)
                    .AddItem("Board SN.", "0")
                    .AddItem("Preamp", "TISR3948")
                    .AddItem2("CRC", "0", EEPROM.EEFieldTypes.IntField, 2)
                    .AddItem2("EESize", "0", EEPROM.EEFieldTypes.IntField, 2)
                    .AddItem2("ABHV Gain Cor", "100.00", EEPROM.EEFieldTypes.IntSingleD2, 2)
                    For i = 0 To 9
                        .AddItem2("RD Voffs " & i, 0, EEPROM.EEFieldTypes.IntSingleD2, 2)
                        .AddItem2("RD Ioffs " & i, 0, EEPROM.EEFieldTypes.IntSingleD2, 2)
                        .AddItem2("WR Gain " & i, 1, EEPROM.EEFieldTypes.IntSingleD2, 2)
                        .AddItem2("WR Offs " & i, 0, EEPROM.EEFieldTypes.IntSingleD2, 2)
                        .AddItem2("Aux Gain " & i, 1, EEPROM.EEFieldTypes.IntSingleD2, 2)
                        .AddItem2("Aux Offs " & i, 0, EEPROM.EEFieldTypes.IntSingleD2, 2)
                        .AddItem2("TA Gain " & i, 1, EEPROM.EEFieldTypes.IntSingleD2, 2)
                        .AddItem2("TA Offs " & i, 0, EEPROM.EEFieldTypes.IntSingleD2, 2)
                    Next
                End With

                If MuxedBRDNum > 0 Then
                    brdNumber = "[" & CStr(MuxedBRDNum + 1) & "] "
                    ' set board number
                    DaughterEE.MuxID = CShort(MuxedBRDNum + 1)
                    DaughterEE.iD = brdNumber & DaughterEE.iD
                    PreampBoardEE.MuxID = CShort(MuxedBRDNum + 1)
                    PreampBoardEE.iD = brdNumber & PreampBoardEE.iD
                End If
                CurHdw.AddEE(DaughterEE)
                CurHdw.AddEE(PreampBoardEE)
            End With

        Catch ex As Exception
            ExceptionHandler("InitEEPROM", ex, ErrModID)
        End Try
    End Sub

    Public Overrides Sub RegisterMonitors(Optional ByRef doregister As Boolean = True)
        If TestSeq IsNot Nothing Then
            ' Registers the three monitor names that CheckMonitor answers.
            TestSeq.RegisterProductionMonitor(doregister, "Production Count", 4, Me, "HSA Board")
            TestSeq.RegisterProductionMonitor(doregister, "Max Count", 4, Me, "HSA Board")
            TestSeq.RegisterProductionMonitor(doregister, "Preamp", 4, Me, "HSA Board")
        End If
    End Sub

    Public Function CheckMonitor(ByVal monName As String) As String
        Select Case monName
            ' Returns the string value for each name registered in RegisterMonitors, or an empty
            ' string for any other name.
            Case "Production Count" : Return CStr(ProdCount)
            Case "Max Count" : Return CStr(MaxProdCount)
            Case "Preamp" : Return SysParams.PreampChip
            Case Else : Return ""
        End Select
    End Function

    Public Sub New()
        CheckOnce = False
        Me.Feat.tconfigIDX = eTConfig.CONFIGHSA
        Me.Feat.ProgrammableACGain = True
        Me.Feat.AuxELGSourceCapable = False
        Me.Feat.DualChannelTooling = False
        Me.Feat.PreampSelectable = True
        Me.Feat.DCGainSelectable = False
        Me.Feat.hasReaderClampVoltage = False
        Me.Feat.BETimingControlAvailable = True
        Me.Feat.PrPolarityRnW = False
        Me.Feat.MainBoardBSource = False
        Me.Feat.ACClampDelay300 = False
        Me.Feat.HasStaticHead = True
        Me.Feat.SinglePartID = True   'CIF 808 and 850 have only one part that is inserted into multiple cartridges.
        _ACGainModifier = 1.0!
        ' The EEPROM objects are built and registered here so that Initialize can read them later.
        InitEEPROM()
        InitDaughterEEPROM()
        myBoardIDs = New String() {"BUFF", "BUFF-G2"}
        'HSA Buffer Board Name 
        mySysParamList.Add("DefaultWriteCurrent", AddressOf Me.sysResetRW)
        mySysParamList.Add("DefaultReadBiasCh2", AddressOf Me.sysResetRW)
        mySysParamList.Add("DefaultReadBiasCh1", AddressOf Me.sysResetRW)
        mySysParamList.Add("EnabCalcABHVOffset", AddressOf Me.sysResetABHVOFfs)
        ' _curPreamp is still Nothing here. The PreampIC setter assigns the real preamp to both
        ' objects.
        PreampRdBias = New clsPreampSrc With {.NumChannels = 1, .Pr = _curPreamp}
        RDChan = New clsPreampRdChannel With {.ChannelTag = "Reader", .BiasSource = PreampRdBias, .Pr = _curPreamp}
    End Sub

    Private Sub sysResetABHVOFfs(obj As clsSystem)
        ' Clears the shared offset whenever the ABHV offset calculation is turned off.
        If Not obj.EnabCalcABHVOffset Then HSAUtils.ABHVOffset = 0
    End Sub

    Private Sub sysResetRW(obj As clsSystem)
        ' Assigns True back only when it is already True, so the ReadBias setter runs again with
        ' the same value.
        If Quasi.ReadBias Then Quasi.ReadBias = True
    End Sub

    Public Overrides Sub Initialize()
        Dim i As Short
        ''In this case - The Board present requires connection To the first EE
        BuffEE.EEReceive()       '' This will either work or not.
        ' The board counts as present only if the trimmed ID read from it is "BUFF" or "BUFF-G2".
        ' In that case the read image becomes the write image, so later writes keep the board's
        ' own values.
        If myBoardIDs.Contains(BuffEE.EEGetReadField(EEHSABUFFLDS.BRDID).Trim) Then
            BuffEE.EEImageCopyReadToWrite()                ''Sync Image
            mvarPresent = True
            If CheckFeatureBit(HSAFeatures.HSAFeatGEN2) Then
                gStatus.Message = "Gen 2 HSA Buffer Board [" & BuffEE.EEGetField(EEHSABUFFLDS.BRDSN) & "] - Detected"
            Else
                gStatus.Message = "HSA Buffer Board [" & BuffEE.EEGetField(EEHSABUFFLDS.BRDSN) & "] - Detected"
            End If
            If CheckFeatureBit(HSAFeatures.HSAFeatGEN2) Then
                ' Gen2 boards have register 1 cleared with the DUT interface forced to
                ' NORMALUNGND, after a 0.1 delay, and the previous interface is restored
                ' afterwards.
                i = Dut.DutInterface
                If i <> clsDUT.DUTINTERFMODE.NORMALUNGND Then
                    Dut.DutInterface = clsDUT.DUTINTERFMODE.NORMALUNGND
                    HPDelay(0.1)
                End If
                SetRegBits(HSAReg1.Addr, &HFFFF, 0)
                If i <> clsDUT.DUTINTERFMODE.NORMALUNGND Then Dut.DutInterface = i     'reset the dev type
            End If

            ' Warns only when the board stores a nonzero QST serial number different from this
            ' tester's.
            If myCDbl(BuffEE.EEGetReadField(EEHSABUFFLDS.BRDQSTSN)) <> myCDbl(CurHdw.QSTSerNumber) And myCDbl(BuffEE.EEGetReadField(EEHSABUFFLDS.BRDQSTSN)) <> 0 Then
                gUserMsgBox("HSA Calibration Values for different QST. These values will be ignored.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Quasi 97", 0)
            End If
            LastBoardSN = BuffEE.EEGetReadField(EEHSABUFFLDS.BRDSN) ''Write To EEPROM once board has been detected and Valid.
        Else
            mvarPresent = False
            gStatus.Message = "HSA Buffer Board - Not Detected"
            LastBoardSN = ""
        End If
        gStatus.Clear()

        '' There could be a few reasons this board is not detected.
        '' Check list - 1) the cable is unplugged
        ''2) the DRVR IC has no output enabled  = verify that the program Sets the ext control .
        ''3) The Pcard does not have ctlIO output or its circuittry

        CStopWatchMM.ControlledSleep(100.0!, False)
        ' The daughter slot is read only when the buffer board was found, but the ID check below
        ' still runs on whatever the read image holds.
        If Present Then DaughterEE.EEReceive()
        If DaughterEE.EEGetReadField(EEDAUGHTERFLDS.BRDID) = DTBoardID Then
            '' Moved this to improve preamp board detection (09/29/2016)
            '' Daughter card Detected

            NewDTCardroutine()

        Else
            If DaughterEE.EEGetReadField(EEDAUGHTERFLDS.BRDID) = PreampBDString Then
                gStatus.Message = "Preamp Board - Detected"
                PreampBoardEE.EEReceive()
                ' A second read through PreampBoardEE must return the preamp ID and report a
                ' successful init before its image is adopted.
                If PreampBoardEE.EEGetReadField(EEDAUGHTERFLDS.BRDID) = PreampBDString And PreampBoardEE.Initialized = EEPROM.EEPROMINIT.SUCCESS Then
                    PreampBoardEE.EEImageCopyReadToWrite()
                    _PreampBoardPresent = True
                Else
                    _PreampBoardPresent = False
                End If
                _DaughterPresent = False
                ' In every case without a daughter board, the count lives in buffer board field
                ' 10, with the serial number in field 2.
                ProdCountField = CShort(EEHSABUFFLDS.BRDPRODCOUNT)
                _ProductCountSNField = 2
                ProdCountEE = BuffEE
            Else
                ProdCountField = CShort(EEHSABUFFLDS.BRDPRODCOUNT)
                _ProductCountSNField = 2
                ProdCountEE = BuffEE
            End If
        End If
        ''Thi is for HSARMS/CART tooling as Gen 2 buffer Boards may not have an DaughterCard.
        If _PreampBoardPresent Then
            ' With a preamp board, reader channel offsets use the per-channel RD Ioffs fields of
            ' the preamp board EEPROM.
            RDChan.Src.Offset = AddressOf preampBoardI_Offset
            RDChan.Src.setOffset = AddressOf preampBoardSetI_offset
        End If

        ' ProdCountEE is always set by this point, because every branch above assigns it.
        _ProdCountSN = ProdCountEE.EEGetReadField(_ProductCountSNField)
        gStatus.Clear()
    End Sub

    Private Sub NewDTCardroutine()
        'Updating Production Count field because the daughter board is detected.
        _DaughterPresent = True
        gStatus.Message = String.Format("Daughter Board [{0}] - Detected", DaughterEE.EEGetReadField(EEDAUGHTERFLDS.BRDSN))
        ' Adopts the daughter's read image and moves the count to daughter field 2, with the
        ' serial number in field 1.
        DaughterEE.EEImageCopyReadToWrite()
        ProdCountEE = DaughterEE
        ProdCountField = CShort(EEDAUGHTERFLDS.BRDPRODCOUNT)
        _ProductCountSNField = 1 '' The Daughter Board Object field. for second object.
    End Sub

    Public Function preampBoardI_Offset(ByVal chnum As Short) As Double
        If chnum < 0 Or chnum > 7 Then
            Return 0
        Else
            ' Same field mapping as BiasOffset, widened to Double.
            Return CSng(PreampBoardEE.EEGetField(EEPREAMPBRD.RDIOff + EEPREAMPBRD.FieldsPerChan * chnum))
        End If
    End Function

    Public Sub preampBoardSetI_offset(ByVal chnum As Short, ByVal v As Double)
        If Not (chnum < 0 Or chnum > 7) Then
            PreampBoardEE.EESetField(EEPREAMPBRD.RDIOff + EEPREAMPBRD.FieldsPerChan * chnum, CStr(Math.Round(v, 2)))
        End If
    End Sub

    Public Sub WriteProdCountToEEPROM()
        ' Reads the device again first. If its serial number differs from the one captured at
        ' Initialize and its ID is "BUFF" or the daughter ID, the new board's image and serial
        ' number are adopted and the pending count is not written. Otherwise the write image is
        ' sent.
        ProdCountEE.EEReceive()
        If ProdCountEE.EEGetReadField(_ProductCountSNField) <> _ProdCountSN And _ProdCountSN <> "" Then
            If ProdCountEE.EEGetReadField(EEHSABUFFLDS.BRDID) = "BUFF" Or ProdCountEE.EEGetReadField(EEHSABUFFLDS.BRDID) = DTBoardID Then
                ProdCountEE.EEImageCopyReadToWrite()
                _ProdCountSN = ProdCountEE.EEGetReadField(_ProductCountSNField)
            End If
        Else
            ProdCountEE.EESend(False)
        End If
    End Sub

    Public Overrides Sub ProdEvents_RunTestInitiate()
        If Present Then
            ' The counter only increases while it is non-negative. Going through the ProdCount
            ' setter means every 250th run is also written to the device.
            If ProdCount >= 0 Then
                ProdCount += 1
            End If
            ' The limit applies only when the maximum is not -1. With a maximum of 1000, the run
            ' that brings the count from 999 to 1000 reaches this check.
            If MaxProdCount <> -1 AndAlso ProdCount >= MaxProdCount Then
                ProdCountEE.EEReceive()
                ' A changed serial number means the board was replaced. For a recognized ID the
                ' new image is adopted and the limit checked again: the test aborts if the new
                ' board is also at its limit, otherwise it is counted once more.
                If ProdCountEE.EEGetReadField(_ProductCountSNField) <> _ProdCountSN Then
                    If ProdCountEE.EEGetReadField(EEHSABUFFLDS.BRDID) = "BUFF" Or ProdCountEE.EEGetReadField(EEHSABUFFLDS.BRDID) = DTBoardID Then
                        ProdCountEE.EEImageCopyReadToWrite()
                        _ProdCountSN = ProdCountEE.EEGetReadField(_ProductCountSNField)
                        If ProdCount >= MaxProdCount Then
                            Quasi.AbortTest = True
                            gUserMsgBox("Maximum number Of Production runs reached. Please replace HSA/HDA Buffer board.", MsgBoxStyle.Information, "Quasi 97", 0)
                            Return
                        End If
                        ProdCount += 1
                        Return
                    End If
                    ' If the board ID was not recognized but the buffer board reads "BUFF", the
                    ' daughter image is reset to zero count and serial number with the daughter ID
                    ' and sent.
                    If BuffEE.EEGetReadField(EEHSABUFFLDS.BRDID) = "BUFF" Then
                        DaughterEE.EEImg.xSet(EEDAUGHTERFLDS.BRDPRODCOUNT, 1, 0)
                        DaughterEE.EEImg.xSet(EEDAUGHTERFLDS.BRDSN, 1, 0)
                        DaughterEE.EEImg.xSet(EEDAUGHTERFLDS.BRDID, 1, DTBoardID)
                        DaughterEE.EESend(False)
                        BuffEE.EEReceive()
                        If BuffEE.EEGetReadField(EEHSABUFFLDS.BRDID) <> "BUFF" Then
                            BuffEE.EESend(False)
                        End If
                    End If
                Else
                    ' Same board at its limit: the test is aborted, the user is told, and the
                    ' current count is saved.
                    Quasi.AbortTest = True
                    gUserMsgBox("Maximum number Of Production runs reached. Please replace HSA/HDA Buffer board.", MsgBoxStyle.Information, "Quasi 97", 0)
                    ProdCountEE.EESend(False)
                End If
            End If
        End If
    End Sub

    'Adding Version/Rev check against register as well as the eeprom for the CPLD (01/07/2010)
    Public Sub VerfiyCPLD()
        If Not CheckOnce Then
            CPLDDetected = False
            ' Sets the software-control bit in register 1 and reads register 0 from hardware. If
            ' bit 15 comes back, the CPLD is present. The bit is then cleared again, and CheckOnce
            ' stops later calls from probing.
            SetRegBits(HSAReg1.Addr, HSAReg1.SoftwareControl, 1)
            If (GetRegister(HSAReg0.Addr) And HSAReg0.SoftCtrlLong) <> 0 Then
                CPLDDetected = True
            End If
            SetRegBits(HSAReg1.Addr, HSAReg1.SoftwareControl, 0)
        End If
        CheckOnce = True
    End Sub

    Public Sub ProgramCPLD()
        If HSABoardSoftwareControl Then
            ' Mask &HFF7F leaves bit 7 (nBHV) unchanged. The preamp's hex configuration is ORed
            ' with bit 15, so "0041" is written as &H8041. The ABUF gain and, if the motherboard
            ' supports it, the RDx input selection follow.
            SetRegBits(HSAReg1.Addr, &HFF7F, Short.Parse(_curPreamp.HSABoardConfiguration, System.Globalization.NumberStyles.HexNumber) Or HSAReg1.SoftwareControl)
            SetAMuxGain(_curPreamp.ABufGain)
            If CheckFeatureBit(HSAFeatures.RDxInputSwitchable) Then
                SetRegBits(HSAReg2.Addr, HSAReg2.RDx3Select, _RdxRdyInput)
            End If
        ElseIf CPLDDetected Then
            ' If the CPLD is present but software control is off, register 1 is cleared
            ' completely.
            SetRegBits(HSAReg1.Addr, &HFFFF, 0)
        End If
    End Sub

    Public Sub nBHVEN(ByRef mode As Short)
        If HSABoardSoftwareControl Then
            ' Sets bit 7 of register 1 only under software control. MiscIO passes bit 0 of its
            ' head code here.
            SetRegBits(HSAReg1.Addr, HSAReg1.nBHV, mode)
        End If
    End Sub

    Public Overrides Property BiasSwitch() As Boolean
        Get
            Return MyBase.BiasSwitch
        End Get

        Set(ByVal value As Boolean)
            MyBase.BiasSwitch = value
        End Set
    End Property

    Friend Sub SerialComPreset(ByVal Addr As Short, ByRef Start As Boolean)
        ' This static array persists across calls and is separate from the RegImage field.
        ' Positions 5 to 7 take address bits A2 to A0, and position 0 is set to 0 before each
        ' write.
        Static RegImage() As Short = New Short() {0, 0, 0, 0, 1, 0, 0, 0}
        If Start Then         ''On the Pod - the Serial dat high indicates a reset condition.
            CurHdw.SerialEnable(1, 1)   ''But in this Case to prevent from reset - There Is a Command 1
            ''is to be issued.
            RegImage(0) = 0 ''Command =1 => reset low.
            '' D5 = 1/4 1000 - A3
            RegImage(5) = (Addr And &H4) \ (&H4)
            '' D6 = 1/2 0100 - A3
            RegImage(6) = (Addr And &H2) \ (&H2)
            'D7 = 0001 - A1

            RegImage(7) = (Addr And &H1) \ (&H1)
            CurHdw.SerialWrite(RegImage)
        Else
            CurHdw.SerialEnable(1, 0)
        End If
    End Sub

    Public Overrides Property PrWrRdMode() As Short
        Get
            Return CurHdw.ImgPrWrRdMode
        End Get
        Set(ByVal value As Short)
            ''State Variable to track last state of biasonduringwrite between invocations of set prwrrdmode
            Static bWtRdBiasSaved As Boolean
            '''Before going into pr writ rds mode - disabling bias line.   MODIFIED 4/20/07 - C_P 188
            Try
                ' Bias is switched automatically only when the BE method is Pin.
                Dim bEnAutoBiasSw As Boolean = (SysParams.BEMethod = clsSystem.BECtrl.Pin)
                Dim frontEndMode As Short

                ''Pre-emption code.
                ''Ensure HW Present
                If Not HardwarePresent Then Return

                '        ''If Bias LIne control is set to PIN
                '        ''Disable bias switch in write
                '        ''Remember Last bias switch value and if biasonduringwrite is false.
                If value = 0 And Not BiasOnDuringWrite And bEnAutoBiasSw Then
                    ''If the system is going into write mode
                    If Not bWtRdBiasSaved Then
                        CurHdw.LastBiasSwitchVal = BiasSwitch
                        bWtRdBiasSaved = True
                    End If
                    BiasSwitch = False      ''If BeMethod = BeCntrl.Pin
                ElseIf value <> 0 And Not BiasOnDuringWrite And bWtRdBiasSaved Then
                    BiasSwitch = CurHdw.LastBiasSwitchVal
                    bWtRdBiasSaved = False
                End If

                frontEndMode = value      ''Set FrontEnd Mode
                ' The mode goes to the DUT if one is present, otherwise to bit 0 of register 160
                ' (1 for read/write, 0 for write). Returning early when no hardware is present
                ' leaves the stored image unchanged.
                If Dut.Present Then
                    Dut.PrWrRdMode = frontEndMode
                Else
                    If frontEndMode <> 0 Then
                        ''Read is Set =1
                        CurHdw.SetRegBits(160, 1, 1) ''Set Pr Rd/Wr = 1 for Rd/Wr mode.
                    Else
                        CurHdw.SetRegBits(160, 1, 0) ''Set Pr Rd/Wr = 0 for Write Mode.
                    End If
                End If

                ''Change Image
                CurHdw.ImgPrWrRdMode = value

            Catch ex As Exception
                ExceptionHandler("PrWrRdMode ", ex, ErrModID)
            End Try
        End Set
    End Property

    Public Overrides ReadOnly Property MaxBias() As Single
        Get
            ' Limits are rounded to seven decimals before conversion to Single.
            Return CSng(Math.Round(PreampIC.ReadBiasMax, 7))
        End Get
    End Property

    Public Overrides ReadOnly Property MinBias() As Single
        Get
            Return CSng(Math.Round(PreampIC.ReadBiasMin, 7))
        End Get
    End Property

    Public Overrides ReadOnly Property DCVGain(ByVal ch As Short) As Double
        Get
            ' Channel 1 uses its own DC gain field with no ABHV correction. Every other channel
            ' uses DCGain.
            If ch = 1 Then
                Return CSng(_curPreamp.PreampGain * DCGainCH1)
            Else
                Return CSng(_curPreamp.PreampGain * DCGain)
            End If
        End Get
    End Property

    Public Overrides Property MagnetResponseTime() As Single
        Get
            Dim mrt As Single
            mrt = CSng(MainBrd.MainEE.EEImg(clsMainBoard.EEMAINFLDS.HMAGNETRESPONSE, 1))
            ' Values below 1.0 are raised to 1.0 unless main board feature bit 256 is set. The
            ' message is shown once, tracked by a flag on CurHdw.
            If (mrt < 1.0!) And (Not CurHdw.CheckFeatureBit(256)) Then
                mrt = 1.0      ''5us
                If Not CurHdw.mrtMessageDisplayed Then
                    gUserMsgBox("Magnet Response Time Is Set too low And was reset To factory Default", MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, "Quasi 97", 0)
                    CurHdw.mrtMessageDisplayed = True
                End If
            End If
            Return mrt
        End Get
        Set(ByVal value As Single)
            ' Stored with three decimals, so 2.5 is saved as "2.500".
            MainBrd.MainEE.EEImg(clsMainBoard.EEMAINFLDS.HMAGNETRESPONSE, 1) = value.ToString("F3")
        End Set
    End Property

    Public Overrides ReadOnly Property DCVOffset(ByVal ch As Short) As Double
        Get
            ' The ch argument is ignored. With a preamp board the offset follows the preamp's
            ' selected head, otherwise the shared ABHV offset is used.
            If PreampBoardPresent Then
                Return LowGainOffset2(PreampIC.HeadSelect)
            Else
                Return HSAUtils.ABHVOffset
            End If
        End Get
    End Property

    Public Overrides Property ChannelEnabled(ByVal Chan0based As Short) As Boolean
        Get
            ' Only channel 0 reports enabled, and the setter has no effect.
            Return Chan0based = 0
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    Public Overrides Sub MiscIO(ByVal hd As Short)
        Dim itmp As Short = Nothing
        ''Rd X PLus .... Etc are decoded through LSI - via 138 decoder - A1...
        ''But Mux IO Plus RD Mux IO minus Set Rd MUx IO are all inverted And
        ''Then Finally decoded 3-8
        ''4 signals.
        Try
            ''Bits by 4 field
            If (hd And 1) Then itmp = itmp Or &H200S      '   'MiscIO_1 'Was D9
            If (hd And 2) Then itmp = itmp Or &H100S
            If (hd And 4) Then itmp = itmp Or &H10S      '   'MiscIO_3
            If (hd And 8) Then itmp = itmp Or &H40S       '   'MiscIO_4
            CurHdw.SetRegBits(160, &H350, itmp)

            nBHVEN(hd And 1S)

        Catch ex As Exception
            ExceptionHandler("MiscIO ", ex, ErrModID)
        End Try
    End Sub

    <Obsolete("clsPreampSrc.Measure")> _
    Public Overrides Function MeasureBias(ByVal chan As Short, ByVal Avg As Short) As Single
        Return 0
    End Function

    <Obsolete()> _
    Friend Overrides Sub UpdateBiasRetainingVars(ByVal chan As Short, ByRef LastBiasVal As Single)
        chan += 1
    End Sub

    Public Overrides Function BiasResolution() As Single
        Return PreampIC.ReadBiasRes
    End Function

    Public Overrides Function ValidForBEControl() As Boolean
        Dim valid As Boolean = False
        ' Both the DUT and the synthesizer must accept BE pin control.
        If Dut.ValidForBEPin() And Synth.ValidForBEPin() Then
            valid = True
        End If
        Return valid
    End Function

    Public Overrides Property BiasOnDuringWrite() As Boolean
        Get
            Return CurHdw.mvarBiasOnDuringWrite
        End Get
        Set(ByVal value As Boolean)
            ' Stored on CurHdw and mirrored to the preamp as software BE control mode 2 when on
            ' and 1 when off.
            CurHdw.mvarBiasOnDuringWrite = value
            If PreampIC IsNot Nothing Then
                If value Then
                    PreampIC.SetSoftwareBECtrl(2)
                Else
                    PreampIC.SetSoftwareBECtrl(1)
                End If
            End If
        End Set
    End Property

    ''HSA
    ''Maximun heads are based on type of toolng in use.
    Public Overrides ReadOnly Property MaxHeads() As Short
        Get
            ' Bit 16 tooling gives six boards times channels per board. Otherwise the limit is 32
            ' heads.
            If (CurHdw.TesterConfigExt And 16) <> 0 Then Return 6 * GMux6x.ChannelsPerBoard Else Return 32
        End Get
    End Property

    Public Overrides WriteOnly Property QuickCurrentHead() As Short
        Set(ByVal value As Short)
            Try
                ' Head -1 selects the static head and returns without touching hardware.
                If value = -1 Then
                    Quasi.mvarCurrentHead = value
                    Quasi.CurInfo.Head = "Static"
                    Return
                End If
                ' If a default bias is above the preamp's maximum, bias is parked just above the
                ' minimum while the head changes. It is restored after selection, but only if the
                ' bias switch is on.
                If SysParams.DefaultReadBiasCh1 > PreampIC.ReadBiasMax Then
                    CurHdw.SetBias(0, CSng(PreampIC.ReadBiasMin + 0.0001))
                End If
                If SysParams.DefaultReadBiasCh2 > PreampIC.ReadBiasMax Then
                    CurHdw.SetBias(1, CSng(PreampIC.ReadBiasMin + 0.0001))
                End If
                ' The preheat timer restarts only when the head actually changes.
                If Quasi.mvarCurrentHead <> value Then
                    Quasi.StartPreHeatTimer()
                End If
                If (CurHdw.TesterConfigExt And 16) <> 0 Then
                    GMux6x.SelectHead(value)
                    Quasi.mvarCurrentHead = value
                ElseIf PreampIC IsNot Nothing Then
                    PreampIC.HeadSelect = value
                    ' The current head is taken back from the preamp, so it is whatever the preamp
                    ' accepted.
                    Quasi.mvarCurrentHead = PreampIC.HeadSelect
                End If
                If SysParams.DefaultReadBiasCh1 > PreampIC.ReadBiasMax And BiasSwitch Then
                    CurHdw.SetBias(0, SysParams.DefaultReadBiasCh1)
                    CurHdw.SetBias(1, CurHdw.GetReadBias(0))
                End If
                ' After switching, the DC channel is measured, the offset adjusted, and the field
                ' polarity and head label updated for the new head.
                ChanMan.DCChannel.SRC.Measure(0, 1)
                CurHdw.AdjustOffsetSmart(0, True)
                Hardware.BiasChange(2, 0)
                CurHdw.FieldPolarity = GetFieldPolarity(Quasi.mvarCurrentHead)
                Quasi.CurInfo.Head = OptParams.hdSelect(Quasi.mvarCurrentHead, Options.HDSelEnum.HDLabelNew).ToString
            Catch ex As Exception
                ExceptionHandler("QuickCurrentHead ", ex, ErrModID)
            End Try
        End Set
    End Property

    Public Overrides Function isCalibrationOK() As Boolean
        ' Compares the QST serial number in the buffer board write image with this tester's.
        Return myCDbl(BuffEE.EEGetField(EEHSABUFFLDS.BRDQSTSN)) = myCDbl(CurHdw.QSTSerNumber)
    End Function

    Public Overrides Function ValidateReadBias(ByRef item As Object, Optional ByRef label As String = "") As Boolean
        Dim MinVoltage, MaxVoltage, prChipMaxVoltage, Cv As Double
        Dim myLimitStr As String
        MinVoltage = Quasi.MinReadBias
        MaxVoltage = Quasi.MaxReadBias
        prChipMaxVoltage = PreampIC.ReadBiasMax
        Cv = myCDbl(item.ToString)
        ValidateReadBias = False
        Try
            If label = "" Then
                myLimitStr = " Bias out Of range: " & MinVoltage & " <= " & item & " >= " & MaxVoltage
            Else
                myLimitStr = label + ": Bias out of range: " & MinVoltage & " <= " & item & " >= " & MaxVoltage
            End If

            ' Values outside the global limits are rejected. In voltage mode, values above the
            ' preamp maximum but below 20 are also rejected, so with a maximum of 0.3 a value of
            ' 0.5 fails and 20 passes. An exception leaves the result False.
            If Cv < MinVoltage Or Cv > MaxVoltage Then
                gUserMsgBox(myLimitStr, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Quasi 97", 0)
                ValidateReadBias = False
                Exit Function
            ElseIf Not CurHdw.CurrentSenseMode Then
                If Cv > prChipMaxVoltage And Cv < 20.0! Then
                    If label = "" Then
                        myLimitStr = " Bias higher than max: " & prChipMaxVoltage & " And lower than minimum Vbias Value 20"
                    Else
                        myLimitStr = label + ": Bias higher than max: " & prChipMaxVoltage & " And lower than minimum Vbias Value 20"
                    End If
                    gUserMsgBox(myLimitStr, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Quasi 97", 0)
                    ValidateReadBias = False
                    Exit Function
                End If
            End If
            ValidateReadBias = True
        Catch ex As Exception
            ExceptionHandler("ValidateReadBias", ex, ErrModID)
        End Try
    End Function

    Public Overrides Property PreampRdxRdyGain(Optional ByVal chan As Short = -1) As Single
        Get
            Return _curPreamp.PreampRdxRdyGain
        End Get
        Set(ByVal value As Single)
            _curPreamp.PreampRdxRdyGain = value
        End Set
    End Property

    <ComVisible(False)> _
    Public Sub PowerON()
        VerfiyCPLD()
        ProgramCPLD()
        ' With no daughter board found yet, the daughter slot is probed again once per new setup
        ' file name.
        If Not _DaughterPresent And Quasi.SetupFileName <> _previousSetupFileName Then
            DaughterEE.EEReceive()
            If DaughterEE.EEGetReadField(EEDAUGHTERFLDS.BRDID) = DTBoardID Then
                NewDTCardroutine()
            End If
            _previousSetupFileName = Quasi.SetupFileName
        End If
        ' Warns when the daughter board needs a switchable RDx input that the motherboard does not
        ' support.
        If (_DaughterPresent AndAlso Not CheckFeatureBit(HSAFeatures.RDxInputSwitchable)) And CheckDTFeatureBit(DTBoardFeatures.RDxInputSwitch) Then
            gUserMsgBox("Your HSA/HDA Daughter Card requires new HSA/HDA motherboard.", MsgBoxStyle.OkOnly, "Quasi 97", 0)
        End If
        If (SysParams.TesterConfigExt And 16) = 0 Then
            ' Removing before adding keeps exactly one subscription across repeated PowerON calls.
            RemoveHandler SysParams.PropertyChanged, AddressOf PropertyChangedhandler
            AddHandler SysParams.PropertyChanged, AddressOf PropertyChangedhandler
        End If
    End Sub

    Public Sub PowerOFF()
    End Sub

    <ComVisible(False)> _
    Public Overrides Sub SelectThisTesterConfig(ByVal doSelect As Boolean)
        Dim handled As Boolean = False
        ' If the preamp handles the selection, RDChan is not registered, but the handler and
        ' channel assignments below still run.
        _curPreamp.RaisePreampSelectEvent(doSelect, handled)
        If Not handled Then
            For Each ch As Q97Shared.MeasChannel In New clsPreampRdChannel() {RDChan}
                If doSelect Then
                    ChanMan.RegisterBaseChannel(ch)
                Else
                    ChanMan.UnregisterBaseChannel(ch)
                End If
            Next
        End If
        If doSelect Then
            AddHandler SysParams.PreampChipChanged, AddressOf preampchipchangedhandler
            ' On select, both the DC and AC channels point at the first registered base channel.
            ' On deselect both are cleared along with the write source.
            ChanMan.DCChannel = ChanMan.BaseChannels(0).objPtr
            ChanMan.ACchannel = ChanMan.BaseChannels(0).objPtr
            ChanMan.WRSrc = wrBias
            Return
        End If
        RemoveHandler SysParams.PreampChipChanged, AddressOf preampchipchangedhandler
        If (SysParams.TesterConfigExt And 16) = 0 Then
            RemoveHandler SysParams.PropertyChanged, AddressOf PropertyChangedhandler
        End If
        ChanMan.DCChannel = Nothing
        ChanMan.ACchannel = Nothing
        ChanMan.WRSrc = Nothing
    End Sub

    Private Sub preampchipchangedhandler(ByRef Preamp As String)
    End Sub

    Public Property RDXRDYInput() As Short
        Get
            Return _RdxRdyInput
        End Get
        Set(ByVal value As Short)
            ' Without hardware the value is only stored, and ProgramCPLD writes it later. If the
            ' motherboard lacks the feature, the value is rejected and not stored. If only the
            ' daughter lacks it, the user is warned and the value is still written.
            If Not CurHdw.Present Then
                _RdxRdyInput = value
                Return
            End If
            If Not CheckFeatureBit(HSAFeatures.RDxInputSwitchable) Then
                gUserMsgBox("Your HSA/HDA Motherboard does not support switchable RDXRdY input", MsgBoxStyle.Information, "Quasi 97", 0)
                Return
            End If
            If Not CheckDTFeatureBit(DTBoardFeatures.RDxInputSwitch) Then
                gUserMsgBox("Your HSA/HDA Daughter Card may not support switchable RDXRDY input. Contact Contoso on how to correct this problem.", MsgBoxStyle.OkOnly, "Quasi 97", 0)
            End If
            SetRegBits(HSAReg2.Addr, HSAReg2.RDx3Select, value)
            _RdxRdyInput = value
        End Set
    End Property

    Public Overrides ReadOnly Property DCVMax() As Double
        Get
            ' The base maximum is divided by the gain of the current MR channel.
            Return MyBase.DCVMax / DCVGain(CurHdw.MRChannel)
        End Get
    End Property

    Public Overrides Function SelectDefaultChannel() As Q97Shared.MeasChannel
        Return _curPreamp.SelectDefaultChannel(RDChan)
    End Function

    Public Overrides Function MinReadBias() As Double
        Return PreampIC.ReadBiasMin
    End Function

    Public Overrides Function MaxReadBias() As Double
        If CurHdw.CurrentSenseMode Then
            Return Math.Abs(SysParams.MaximumBiasCurrent)
        Else
            ' In voltage mode the maximum is a fixed 1000. In current-sense mode it is the
            ' absolute maximum bias current.
            Return 1000
        End If
    End Function

    Friend Overrides Sub SynthDetermineBiasState(ByVal biasInWrite As Short, ByVal biasInRead As Short)
        If biasInWrite = 1 Then
            biasInWrite = 0
        Else
            biasInWrite = &H100
        End If

        biasInRead = 0
    End Sub

    Friend Overrides ReadOnly Property FieldPolByCartridge() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Sub CalSetDCVOffset(ByVal ch As Integer, ByVal voffs As Double)
        ' Goes through LowGainOffset2, so channels outside 0 to 7 are ignored.
        LowGainOffset2(CShort(ch)) = CSng(voffs)
    End Sub

    Friend Overrides Sub setCalQSTSN(ByVal qSTSerNumber As String)
        ' Changes only the write image. SaveCalFactorsToEEPROM or WriteEEPROM sends it.
        BuffEE.EESetField(EEHSABUFFLDS.BRDQSTSN, qSTSerNumber)
    End Sub

    Friend Overrides Sub SaveCalFactorsToEEPROM()
        If Not Present Then
            gUserMsgBox("Can not save calibration factors to " & BuffEE.iD & ", because the board was not detected. " & vbCr & _
                        " Restart the software and try again. If the problem persists, contact Contoso.", _
                            MsgBoxStyle.Exclamation, "Quasi 97", 0)
            Return
        End If

        ' The buffer board is written with serial-number verification, then at most one of the
        ' daughter or preamp EEPROMs, daughter first.
        WriteEEPROM(True)    '' Verify Board SN.
        If DaughterPresent Then
            DaughterEE.EESendWithVerify()
        ElseIf PreampBoardPresent Then
            PreampBoardEE.EESendWithVerify()
        End If
    End Sub

    Public Overrides Function DetectCartridge(ByVal quiet As Boolean) As Boolean
        Return True
    End Function

    ''
    ''ACBiasControlsCapable - This determines whether or not the QSTEditor Software Can Control This
    ''In the Case of AE the ACBias are controlled by input Supply, or by Preamp   They are all
    ''Controlled through preamp IC.
    Friend Overrides Function ACBiasControlsCapable() As Boolean
        ' Feature bit 32 of the preamp decides whether AC bias can be controlled.
        Return PreampIC.CheckFeatureBit(32)
    End Function

    ''HSA QSt2k Error when running Autoload - Quasi HDA Dut "V" number is incorrect in the documentation module
    ''Due to caching of PreampChip from HSA Buffer Board and then resetting will cause this defect. Commenting this resetting of preamp chip.
    ''This functionality to reset of preampchip is moved to autodetectpreamp function. 03/27/2015-07/08/2014
    Friend Overrides Sub QuasiclsStartPartial(ByRef dostart As Boolean)
        ''if this is a start
        If dostart Then
            ' If auto-detection changes the preamp chip, PowerON runs again so the CPLD is
            ' programmed with the new chip's configuration.
            PowerON()
            Dim OldPreamp As String = SysParams.PreampChip
            'autodetectpreamp sets the new preamp based on config tip value
            HSAUtils.AutoDetectPreamp()
            If SysParams.PreampChip <> OldPreamp Then
                PowerON()
            End If
        Else
            PowerOFF()
        End If
    End Sub

    Friend Overrides Sub SystemSetTesterConfig(ByVal _Tconfig As Short, ByVal deselect As Boolean)
        If deselect Then
            TConfig.RegisterMonitors(False)
            Return
        End If

        ' For bit 16 tooling the preamp chip is set from TargetPreampChip before the monitors are
        ' registered.
        If (_Tconfig And 16) <> 0 Then SysParams.PreampChip = TargetPreampChip
        RegisterMonitors(True)
    End Sub

    Friend Overrides Sub QuasiReadBiasBeforePreamp(ByVal value As Boolean)
        ' The offset is zeroed and bias parked just above the preamp minimum before the preamp
        ' changes.
        HSAUtils.ABHVOffset = 0.0F        ''Initially ABHVOffset is 0
        PreampIC.RaisePreampEvent("Default ABHV Offset")
        CurHdw.SetBias(CurHdw.MRChannel, PreampIC.ReadBiasMin + 0.0001)
    End Sub

    Friend Overrides Sub QuasiReadBiasAfterPreamp(ByVal value As Boolean)
        If value Then
            ' Without bit 16 tooling the head is selected through the preamp and the ABHV offset
            ' is recalculated. With it, the head goes through GMux6x and the offset is not
            ' recalculated. Both paths then restore the default bias on both channels.
            If (CurHdw.TesterConfigExt And 16) = 0 Then
                PreampIC.HeadSelect = Quasi.CurrentHead
                HSAUtils.CalcABHVOffset()
            Else
                GMux6x.SelectHead(Quasi.CurrentHead)
            End If
            'Reader bias was reset
            CurHdw.SetBias(0, SysParams.DefaultReadBiasCh1)       ''RESTORE DEFAULT Read Bias.
            CurHdw.SetBias(1, CurHdw.GetReadBias(0))              '' Set SenseBias= ReaderBias
        Else
            CurHdw.RelaysSwitch = False          ''Turn off reader mode.
        End If
    End Sub

    Public Overrides Property EnableCheckContact() As Boolean
        Get
            Return _EnableCheckContact
        End Get
        Set(ByVal value As Boolean)
            _EnableCheckContact = value
        End Set
    End Property

    ''ELG Modifications (05/26/2011)
    ''Packaging the 2mm Limit Car for ABHV Into the 
    ''New PreampGainFormula
    Friend Overrides Function PreampGainFormula() As String
        ' Gain formula text comes directly from the current preamp.
        Return PreampIC.HSAPreampGainFormula
    End Function

    Public Overrides Function UserID() As String
        Return "HSA/HDA Tooling"
    End Function

    <ComVisible(False)> Public Overrides Function initSysControls() As Generic.List(Of paramContainer)
        ' Four panels, all bound to SysParams: read head, magnetic field, write head and AC
        ' channel.
        Return New Generic.List(Of paramContainer) From {New ucSysReadPreamp With {.GrouptLabel = "Read Head", .paramSource = SysParams},
                    New ucMagneticField With {.GrouptLabel = "Magnetic Field", .paramSource = SysParams},
                    New ucSysWrite With {.GrouptLabel = "Write Head", .paramSource = SysParams},
                    New ucSysACSetHSA With {.GrouptLabel = "AC Channel", .paramSource = SysParams}}
    End Function

End Class

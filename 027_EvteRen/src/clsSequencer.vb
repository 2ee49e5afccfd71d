' Drives a sequencer board that generates magnetic-field patterns. Initialize builds and reads the
' board's I2C and SPI EEPROMs, creates the static-memory helper and three QMS input channels, and
' must run before the other members, because it sets objIF, StatMem and the EEPROM objects they
' use. ConfigurePGSeq, ProgramMagFieldProfile and StartSeq prepare and launch a stored field
' sequence. DACOutput and DCField set static fields, using the per-axis gain and offset read from
' the pattern generator's SPI EEPROM. DiscoverDevices reads the I2C board ID of each daughter-card
' position and builds a clsSeqDT for each matching card.
Imports System.IO
Partial Public Class clsSequencer
    Inherits clsUnknownDevice

    Implements IDisposable
    ''' <summary>
    ''' EEPROM layouts: the I2C board EEPROM, the USB SPI EEPROM and the pattern generator's SPI
    ''' calibration (EESPIFields: CRC, then the offsets and gains of the three axes).
    ''' </summary>
    Private Sub InitEEPROM()
        ' After the EEPROM type and the index of its CRC field come name/default pairs. The PG SPI
        ' pairs follow EESPIFields order (CRC at 0, offsets at 1–3, gains at 4–6), which is how
        ' DCField and ProgramMagFieldProfile find an axis's values by adding the axis number to
        ' FOffs1 or Fgain1.
        EEI2C = NewEEPROM(EEPROM.EETYPE.EEI2C, EEBRDFLDS.BRDCRC, "Board ID", BRDIDs(0, 0), "CRC", "0", "Board SN.", "001", "Board Rev.", "A-A")
        EEI2C.ID = BRDIDs(0, 1) & " I2C"
        EEI2C.Address = clsRootCOM.I2CEEStartAddr
        eeSPIusb = NewEEPROM(EEPROM.EETYPE.SPI, EEBRDFLDS.BRDCRC, "Board ID", BRDIDs(0, 0), "CRC", "0", "Board SN.", "001", "Board Rev.", "A-A")
        eeSPIusb.ID = BRDIDs(0, 1) & " USB SPI"
        eeSPIusb.Address = clsRootCOM.SPIEEStartAddr
        eeSPIPG = NewEEPROM(EEPROM.EETYPE.SPI, EESPIFields.CRC, "CRC", "0", "Offs X", "0", "Offs Y", "0", "Offs Z", "0", "Gain X", "1", "Gain Y", "1", "Gain Z", "1")
        eeSPIPG.ID = BRDIDs(0, 1) & " PG SPI"
        ' The PG calibration EEPROM sits one address above the USB SPI EEPROM.
        eeSPIPG.Address = CUShort(clsRootCOM.SPIEEStartAddr + 1)
    End Sub

    Private Const ErrModID As String = "clsSequencer: "

    Public EEI2C As EvteRen.EEPROM

    'Pump-Probe SPI Slots
    Public eeSPIPG As EvteRen.EEPROM
    Public eeSPIusb As EvteRen.EEPROM

    Dim lFabrev As String = "A" 'DEFAULT FAB REV

    Public QMSList As New List(Of clsQMS) 'This collection of QMS input channels
    ''' <summary>
    ''' DiscoverDevice adds the card number to this, so daughter cards 0 and 1 are read at 0x8028
    ''' and 0x8029.
    ''' </summary>
    Private Const DTEEAddr As UShort = 128 * 256 + 40 'hex 8028


    ''' <summary>
    ''' When True, ProgramMagFieldProfile also writes each DAC code as hex, one per line, to a
    ''' per-axis CSV under AppDataPath.
    ''' </summary>
    Public SaveFieldProfileToFile As Boolean = False

    ''' <summary>
    ''' Every address is 0xF4 in the high byte plus a register offset in the low byte.
    ''' </summary>
    Public Enum Regs As UShort

        firmwarereg = &HF4 * 256 + &H1 'Firmware version register 0xF401

        StatusReg = &HF4 * 256 + &H4 'High level status

        PG1_Buff = &HF4 * 256 + &H5B
        PG2_Buff = &HF4 * 256 + &H5C
        PG3_Buff = &HF4 * 256 + &H5D
        SYNTH_Buff = &HF4 * 256 + &H5E
        WRAddr_Reset = &HF4 * 256 + &H5F
        PG_Rd_COUNT = &HF4 * 256 + &H61 'Sequencer read step counter

        SyntStartaddr = &HF4 * 256 + &H57
        PGStartAddr = &HF4 * 256 + &H59
        burstADC = &HF4 * 256 + &H30

        PGFieldOut = &HF4 * 256 + &H40
        DataDACA = &HF4 * 256 + &H41

        StatMem = &HF4 * 256 + &H50

        PGCont = &HF4 * 256 + &H70
        PGStepDelay = &HF4 * 256 + &H71
        PGSetStrobe = &HF4 * 256 + &H72
        pgSetReps = &HF4 * 256 + &H73

    End Enum

    ''' <summary>
    ''' Each axis owns one 4-bit nibble, with the DAC-enable bit in bit 0 and the bus-enable bit in
    ''' bit 1; FieldOut shifts a two-bit value into nibble idx.
    ''' </summary>
    Public Enum PGFieldOut As UShort
        FLD_DRV_ON1 = 2 ^ 0 ' Enable Source to DACS for Axis = 1
        rly_on1 = 2 ^ 1 ' Enable Source to BUS for Axis = 1
        FLD_DRV_ON2 = 2 ^ 4 ' Enable Source to DACS for Axis = 2
        rly_on2 = 2 ^ 5 ' Enable Source to BUS for Axis = 2 (J109)
        FLD_DRV_ON3 = 2 ^ 8 ' Enable Source to DACS for Axis = 3
        rly_on3 = 2 ^ 9 ' Enable Source to BUS for Axis = 3        
    End Enum

    Public Enum PGCont As UShort
        RunTest = 2 ^ 0
        AbortTest = 2 ^ 1
    End Enum

    Public Enum StatusReg As UShort
        TestDone = 2 ^ 0
    End Enum

    Public Enum EESPIFields As Short
        CRC
        FOffs1
        FOffs2
        FOffs3
        Fgain1
        Fgain2
        Fgain3
    End Enum

    Public StatMem As clsStatMem


    Dim _numSteps As UInteger

    Dim _SeqStepDelay As UShort
    ''' <summary>
    ''' Avgs is rounded to a power of two whose exponent is kept to 4 bits, and the strobe setting
    ''' becomes half that power plus one. For example, 6 gives log2 ≈ 2.585, rounded to 3, so pavgs
    ''' is 8 and LSet is 5; 3 gives pavgs 4 and LSet 3. Del is counted in 0.025 steps less one, so
    ''' Del = 1 writes 39.
    ''' </summary>
    Public Sub ConfigurePGSeq(ByVal NumPoints As UShort, ByVal Del As Single, ByRef Avgs As UShort)
        Dim DelUS As UShort
        Dim LSet As UShort
        Dim pavgs As UShort
        pavgs = Avgs
        pavgs = 2 ^ (CInt(Math.Log(pavgs, 2)) And &HF)
        LSet = (pavgs >> 1) + 1
        DelUS = CUShort((Del / 0.025)) - 1

        ' The rep count, step delay and strobe setting go to their own registers; the count and
        ' delay are also cached in _numSteps and _SeqStepDelay.
        objIF.SetRegWord(Regs.pgSetReps, NumPoints)
        objIF.SetRegWord(Regs.PGStepDelay, DelUS)
        objIF.SetRegWord(Regs.PGSetStrobe, LSet)
        _numSteps = NumPoints
        _SeqStepDelay = DelUS

    End Sub

    ''' <summary>
    ''' Set the field out enable bits.  Default = all off.
    ''' Use the PGFieldOut enumeration
    ''' </summary>
    ''' <param name="idx">0 = Axis X, 1 = Axis Y; 2 = Axis Z</param>
    ''' <value></value>
    ''' <remarks>Uses axis indexes instead of bit positions</remarks>
    Property FieldOut(ByVal idx As Byte) As Byte
        Get
            ' Every axis shares one backing byte, so this returns the last value set through any
            ' idx.
            Return _fieldOut
        End Get
        Set(ByVal value As Byte)
            _fieldOut = value
            ' The mask 3 << (4*idx) changes only that axis's nibble. For example, idx 2 with value
            ' 3 writes 0x300 under mask 0x300, setting FLD_DRV_ON3 and rly_on3.
            objIF.SetRegB(Regs.PGFieldOut, 3 << (4 * idx), CUShort(value) << (4 * idx))
        End Set
    End Property

    Public Overrides Sub Initialize(ByRef pObj As clsRootCOM, ByRef slotnum As Short)
        Dim PreString As String
        Dim tmp As String
        Dim delim As String
        Dim qm As clsQMS
        Try
            objIF = pObj 'necessary
            ' New EEPROM objects are built on each call, so the slot prefix added below goes onto
            ' fresh IDs rather than piling up.
            InitEEPROM()
            SlotNumber = slotnum
            mvarBaseAddr = Regs.StatMem
            PreString = "[" & SlotNumber & "] "

            ' StatMem is created here; ProgramMagFieldProfile needs it.
            StatMem = New EvteRen.clsStatMem(objIF, Regs.StatMem)

            EEPROMS.Clear()
            EEI2C.ID = PreString & EEI2C.ID
            EEI2C.objIF = objIF
            EEI2C.SubAddress = SlotNumber  'EE subaddress equals slotnumber
            EEI2C.EEReceive() 'Read EEPROM

            ' The fab revision reported by FABRev is what ParseNext returns from field 2 for the
            ' "-" delimiter.
            tmp = EEI2C.EEGetField(2)
            delim = "-"
            lFabrev = ParseNext(tmp, delim)
            ' The board counts as present only when the read succeeded and the stored board ID
            ' equals BRDIDs(0, 0). The read image is then copied into the write image, so later
            ' writes start from the stored contents.
            If EEI2C.Initialized = EEPROM.EEINIT.SUCCESS And EEI2C.EEGetReadField(EEBRDFLDS.BRDID) = BRDIDs(0, 0) Then
                'card was present try to read eeprom.
                EEI2C.EEImageCopyReadToWrite()
                mvarPresent = True
                objIF.UpdateUserStatus(EEI2C.ID & " was detected")
            End If


            eeSPIusb.ID = PreString & eeSPIusb.ID
            eeSPIusb.objIF = objIF
            ' No read is issued for the USB SPI EEPROM here; only its existing Initialized state
            ' decides whether its read image is copied.
            If eeSPIusb.Initialized = EEPROM.EEINIT.SUCCESS Then eeSPIusb.EEImageCopyReadToWrite()

            eeSPIPG.ID = PreString & eeSPIPG.ID
            eeSPIPG.objIF = objIF
            eeSPIPG.EEReceive()

            If eeSPIPG.Initialized = EEPROM.EEINIT.SUCCESS Then eeSPIPG.EEImageCopyReadToWrite()

            'Sequencer board specific memory space
            EEPROMS.Add(EEI2C)
            EEPROMS.Add(eeSPIusb)


            EEPROMS.Add(eeSPIPG)
            'QMS Read inputs -  X, Y and Z
            For Each qm In QMSList
                qm.Dispose()
            Next
            QMSList.Clear()
            QMSList.Add(New clsQMS With {.ID = 0, .IDlbl = "X"})
            QMSList.Add(New clsQMS With {.ID = 1, .IDlbl = "Y"})
            QMSList.Add(New clsQMS With {.ID = 2, .IDlbl = "Z"})
            For Each qm In QMSList
                qm.Initialize(objIF)
                ' Each channel's own EEPROM joins EEPROMS only after that channel's Initialize
                ' call.
                EEPROMS.Add(qm.psEE)
            Next

        Catch ex As Exception
            ' Any exception skips the remaining steps, such as adding the EEPROMs and creating the
            ' QMS channels.
            ExceptionHandler(ex, ErrModID, "Initialize")
        End Try

    End Sub

    Public Sub New()
        MyBase.New()
        ' BRDIDs is a 1×2 table: column 0 is the board ID matched against the EEPROM, and column 1
        ' is the display name used in the EEPROM IDs and in DeviceName.
        BRDIDs = New String(0, 1) {} 'create variable array of subcompatible board IDs sorted by date
        ' This interface object is replaced by the one passed to Initialize.
        objIF = New clsRootCOM
        BRDIDs(0, 0) = "11670"
        BRDIDs(0, 1) = "Sequencer"
    End Sub

#Region "Helper functions and enumerations"

    Public Enum DACChan As Byte
        'can only write to DACs - no input from dacs
        DAC0 = 0 'Field DAC X
        DAC1 = 1 'Field DAC Y
        DAC2 = 2 'Field DAC Z
        DAC3 = 3 'not connected  

        ''' <summary>
        ''' DACOutput writes dacAll to DataDACA + 4 and copies the value into all four cached
        ''' channels.
        ''' </summary>
        dacAll = &H4
    End Enum


#End Region

    Public Overrides ReadOnly Property DeviceName(Optional ByVal purpose As Byte = 0) As String
        Get
            ' Purpose 0 gives the slot-prefixed display name, 1 gives the type name, and any other
            ' value gives an empty string.
            Select Case purpose
                Case 0
                    Return "[" & SlotNumber & "] " & BRDIDs(0, 1)
                Case 1
                    Return "EvteRen.clsSequencer"
                Case Else
                    Return ""
            End Select
        End Get
    End Property

    Public Overrides ReadOnly Property FirmwareVersion() As UShort
        Get

            Return objIF.GetRegWord(Regs.firmwarereg)
        End Get
    End Property

    Public Overrides ReadOnly Property FABNum() As String
        Get
            Return EEI2C.EEGetField(EEBRDFLDS.BRDID)
        End Get
    End Property
    Public Overrides ReadOnly Property FABRev() As String
        Get
            Return lFabrev
        End Get
    End Property
    Public Overrides ReadOnly Property StatusRegister() As UShort
        Get
            Return objIF.GetRegWord(Regs.StatusReg)
        End Get
    End Property

    ''' <summary>
    ''' Reads all six ADC words in one block. Each value is the low 15 bits times 10/32768, minus 10
    ''' when bit 15 is set: 0x4000 gives 5, 0xC000 gives −5 and 0x8000 gives −10. The row addresses
    ''' are labelled 0xF431 to 0xF436.
    ''' </summary>
    Public Function ReadADCs() As List(Of clsBackPlane.ADCRow)
        Dim ADCBuff(5) As UShort
        Dim adcSteps As Single = 0.000305175781
        Dim desc() As String = {"Field DAC 1", "Field DAC 2", "Field DAC 3", "HALL 1", "HALL 2", "HALL 3"}
        Dim rows As List(Of clsBackPlane.ADCRow) = New List(Of clsBackPlane.ADCRow)
        Dim i As Integer
        objIF.GetRegBlock(Regs.burstADC, ADCBuff, 1) 'Single block read starting at ADC register
        For i = 0 To UBound(ADCBuff)
            Dim newrow As New clsBackPlane.ADCRow
            newrow.Description = desc(i)
            newrow.Address = "0x" + (62512 + i + 1).ToString("X4")
            newrow.HexVal = "0x" + ADCBuff(i).ToString("X4")
            newrow.CalcVal = (ADCBuff(i) And &H7FFF) * adcSteps
            If (ADCBuff(i) And &H8000) Then newrow.CalcVal = -10 + newrow.CalcVal
            rows.Add(newrow)
        Next
        Return rows
    End Function

    ''' <summary>
    ''' These instances act only as prototypes for isMyType checks; DiscoverDevices creates fresh
    ''' instances of the matching type.
    ''' </summary>
    Public Overrides Sub InitSupportedDeviceList(ByRef devcol As List(Of clsUnknownDevice))
        devcol.Clear()
        devcol.Add(New clsSynthDT())
        devcol.Add(New clsQMSFiber)
    End Sub

    Public Overrides ReadOnly Property MaxDTCards() As Short
        Get
            Return 2
        End Get
    End Property

    ''' <summary>
    ''' For each card position the first prototype that accepts the ID is instantiated and cast to
    ''' clsSeqDT, so a prototype not derived from clsSeqDT throws and ends discovery through the
    ''' handler. The new card is added first and then searched for its own devices.
    ''' </summary>
    Public Overrides Sub DiscoverDevices(ByRef devCol As List(Of clsUnknownDevice))
        Dim i As Integer
        Dim j As Integer
        Dim myID As String
        Dim AvailDevs As New List(Of clsUnknownDevice)
        Try

            InitSupportedDeviceList(AvailDevs)
            For i = 0 To MaxDTCards - 1
                myID = DiscoverDevice(CShort(i))
                For j = 0 To AvailDevs.Count - 1
                    If AvailDevs(j).isMyType(myID) Then
                        Dim seqCard As clsSeqDT = CType(Activator.CreateInstance(AvailDevs(j).GetType()), clsSeqDT)
                        seqCard.ParentDev = Me
                        seqCard.Initialize(objIF, CShort(i))
                        devCol.Add(seqCard)
                        seqCard.DiscoverDevices(devCol)
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "DiscoverDevices")
        End Try

    End Sub

    ''' <summary>
    ''' Builds a temporary two-field I2C EEPROM (board ID, then CRC at index 1) at the card's
    ''' address, reads it and returns the read board ID.
    ''' </summary>
    Public Function DiscoverDevice(ByVal DTNum As Short) As String
        Dim lEEP As New EEPROM
        lEEP = New EEPROM With {.objIF = objIF}
        With lEEP
            .AddressType = EEPROM.EETYPE.EEI2C
            .CRCField = 1
            .Address = DTEEAddr + DTNum
            .SubAddress = 0
            .ID = "addr " & DTNum
            .Initialized = EEPROM.EEINIT.FAILED
            .AddItem("Board ID", .ID)
            .AddItem("CRC", "0")
        End With
        lEEP.EEReceive()
        DiscoverDevice = lEEP.EEGetReadField(0)
    End Function

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The QMS channels are disposed and the references dropped only when called with disposing
        ' True; the flag is set in both cases, so later calls do nothing.
        If Not Me.disposedValue Then
            If disposing Then
                Dim qm As clsQMS
                For Each qm In QMSList
                    qm.Dispose()
                Next
                QMSList.Clear()
                objIF = Nothing
                StatMem = Nothing
            End If
        End If
        Me.disposedValue = True
    End Sub


    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#Region "Front Panel Control"

    Public ReadOnly Property SeqRunning As Boolean
        Get
            ' Reads PGCont with mask 3, which covers the RunTest and AbortTest bits, and converts
            ' the result to Boolean.
            Return objIF.GetRegB(Regs.PGCont, 3)
        End Get
    End Property

    Public Sub AbortSeq()
        objIF.SetRegB(Regs.PGCont, 3, PGCont.AbortTest)
    End Sub

    ''' <summary>
    ''' The pattern start address and register 0xF45A are reset before the RunTest bit is set, so
    ''' the run begins from address 0.
    ''' </summary>
    Public Sub StartSeq()
        objIF.SetRegWord(Regs.PGStartAddr, 0)
        objIF.SetRegB(&HF4 * 256 + &H5A, 3, 0)
        objIF.SetRegB(Regs.PGCont, 3, PGCont.RunTest)
    End Sub

#End Region

    ''' <summary>
    ''' Turns each field value into a DAC code with the axis's EEPROM gain and offset, clamps it to
    ''' 0–65535, and writes the codes to static memory from StartCell. FieldBuf is overwritten with
    ''' the field each code will produce. With gain 1 and offset 0, a value of 1.0 gives 3277 +
    ''' 32768 = 36045, and FieldBuf becomes about 1.00006.
    ''' </summary>
    Sub ProgramMagFieldProfile(ByVal axs As Short, ByVal StartCell As UInt32, ByRef FieldBuf() As Double)
        If FieldBuf Is Nothing Then Exit Sub
        Try
            Dim temp As Long
            Dim rVal As Double
            Dim rOff As Double
            Dim HexVals(FieldBuf.Length - 1) As UShort
            Dim i As Integer

            ' axs 0 to 2 selects the gain and offset fields for X to Z. A field text that
            ' Double.Parse rejects throws, which the handler catches before anything is written.
            rVal = Double.Parse(eeSPIPG.EEGetField(EESPIFields.Fgain1 + axs))
            rOff = Double.Parse(eeSPIPG.EEGetField(EESPIFields.FOffs1 + axs))

            For i = 0 To FieldBuf.Length - 1 'Translate analog values to hex values
                temp = CLng((FieldBuf(i) - rOff) / rVal / PGDACRes) + 32768
                If temp > 65535 Then temp = 65535
                If temp < 0 Then temp = 0
                HexVals(i) = CUShort(temp)
                FieldBuf(i) = CDbl(temp - 32768) * PGDACRes * rVal + rOff
            Next

            If SaveFieldProfileToFile = True Then 'If they want a read out of what was written to RAM
                Using sw As StreamWriter = New StreamWriter(AppDataPath & "\PGStaticMem\LastFieldProfile_" & CStr(axs) & ".csv", False)
                    For i = 0 To HexVals.Length - 1
                        sw.WriteLine(HexVals(i).ToString("X"))
                    Next
                End Using
            End If

            ' The burst address is selected before the block write, so the data lands from
            ' StartCell onward.
            StatMem.MemBurstSelAddr(StartCell, False)
            objIF.SetRegBlock(StatMem.BaseAddr + clsStatMem.Regs.dataWR, HexVals, 1)

        Catch ex As Exception
            ExceptionHandler("ProgramMagFieldProfile", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' One DAC code step; 32768 steps span 10.
    ''' </summary>
    Const PGDACRes = 0.00030517578125 '2^16 bits over -10 * 2V full range reference

    Dim _dacVals(3) As Single
    Dim _DCField(3) As Single
    Dim _fieldOut As Byte

    Public Property DACOutput(ByVal chan As DACChan) As Single
        Get
            ' Mod 4 maps dacAll to DAC0's cached value.
            Return _dacVals(chan Mod 4)
        End Get

        Set(ByVal value As Single)
            Dim i As Integer
            Dim temp As Long
            ' The value is in thousandths and is scaled to units, coded around 32768, clamped, and
            ' then turned back so the cache holds what the DAC outputs. For example, 1000 becomes
            ' code 36045 and is cached as about 1000.06.
            temp = CLng((value * 0.001) / PGDACRes) + 32768
            If temp > 65535 Then temp = 65535
            If temp < 0 Then temp = 0
            value = CSng((temp - 32768) * PGDACRes) * 1000
            If chan = DACChan.dacAll Then
                objIF.SetRegWord(Regs.DataDACA + chan, CUShort(temp))
                For i = DACChan.DAC0 To DACChan.DAC3
                    _dacVals(i) = value
                Next
            Else
                objIF.SetRegWord(Regs.DataDACA + chan, CUShort(temp))
                _dacVals(chan) = value
            End If

        End Set
    End Property


    ''' <summary>
    ''' Works out the DAC setting as 1000·(field − offset)/gain, then derives the cached field back
    ''' from the quantized DAC value. Unless SkipDelay is True, it waits for the size of the field
    ''' change through GTimer.Wait. For example, with gain 2 and offset 0.1, a field of 1.1 sets the
    ''' DAC to 500.
    ''' </summary>
    Public Property DCField(ByVal axs As Byte, Optional ByVal SkipDelay As Boolean = False) As Single

        Get

            Return _DCField(axs)

        End Get

        Set(ByVal value As Single)
            Dim rVal As Single
            Dim rOff As Single
            Dim tmpfld As Single, waittime As Single
            rVal = CSng(eeSPIPG.EEGetField(EESPIFields.Fgain1 + axs))

            rOff = CSng(eeSPIPG.EEGetField(EESPIFields.FOffs1 + axs))
            tmpfld = _DCField(axs)
            DACOutput(axs) = 1000 * (value - rOff) / rVal
            _DCField(axs) = DACOutput(axs) * 0.001 * rVal + rOff
            If SkipDelay = False Then
                waittime = Math.Abs(tmpfld - _DCField(axs))
                GTimer.Wait(waittime)
            End If
        End Set
    End Property


    Private _WriteStopPolarity
    Property WriteStopPolarity()
        Get
            Return _WriteStopPolarity
        End Get
        Set(ByVal value)
            _WriteStopPolarity = value
        End Set
    End Property

    Private _WriteStopInvert As Boolean
    Property WriteStopInvert() As Boolean
        Get
            Return _WriteStopInvert
        End Get
        Set(ByVal value As Boolean)
            _WriteStopInvert = value
        End Set
    End Property


    Private _PrWrRdMode As Short
    Property PrWrRdMode() As Short
        Get
            Return _PrWrRdMode
        End Get
        Set(ByVal value As Short)
            _PrWrRdMode = value
        End Set
    End Property

    Public Const PRWR As Short = 0
    Public Const PRRD As Short = 1
    Private _OscSwitch As Boolean

    Public Property OscSwitch() As Boolean
        Get
            Return _OscSwitch
        End Get
        Set(ByVal value As Boolean)
            _OscSwitch = value
        End Set
    End Property

End Class

''' <summary>
''' Base type for daughter cards found by clsSequencer.DiscoverDevices, which sets ParentDev and
''' uses the inherited Initialize, so MotherBoard is set only through the overload below.
''' </summary>
Public Class clsSeqDT
    Inherits clsUnknownDevice




    Private _MotherBoard As clsSequencer

    Public Property MotherBoard() As clsSequencer
        Get
            Return _MotherBoard
        End Get
        Set(ByVal value As clsSequencer)
            _MotherBoard = value
        End Set
    End Property


    ''' <summary>
    ''' Stores the motherboard, then initializes with that board's interface object and the given
    ''' slot.
    ''' </summary>
    Public Overridable Overloads Sub Initialize(ByRef mb As clsSequencer, ByVal slotnum As Short)
        MotherBoard = mb
        MyBase.Initialize(mb.objIF, slotnum)
    End Sub

    Public Sub New()
        MyBase.New()
    End Sub

End Class

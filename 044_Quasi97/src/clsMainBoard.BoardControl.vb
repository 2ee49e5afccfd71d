' Detects and drives the measurement main board. The constructor reads a status bit and the board
' EEPROM to choose between the newer mother board and the older main board, configures the EEPROM
' field maps through InitEEPROM, zeroes outputs and maintains a trial license record in a second
' EEPROM region. The bias, offset, ADC-mux and scope methods all branch on the same test: the
' first character code of the board revision at or above "Q", or NewMotherBoard. Newer hardware
' writes DAC codes through one data register after the target is chosen in the DACADR bits of
' REGWRT2, while older hardware has one register per DAC. All register access goes through the
' shared CurHdw object, and NewMotherBoard and MainEE must be settled first, because address
' selection and the revision lookup depend on them.
Imports System.Runtime.InteropServices
Imports QCMDIF_NET
Imports Quasi97.UTILS

<ComVisible(True)> <ClassInterface(ClassInterfaceType.AutoDual)> Partial Public Class clsMainBoard
    ''' <summary>
    ''' Prefix passed to ExceptionHandler so that logged errors name this class.
    ''' </summary>
    Const ErrModid As String = "clsMainBoard: "
    ''' <summary>
    ''' SetOffsDacRaw and VerifyOffsetDAC compare the channel against these; SetOffsDac instead
    ''' treats 1 as the second channel and any other value as the first.
    ''' </summary>
    Private Const Chan0 As Short = 0    'offset DAC / read channel 1
    Private Const Chan1 As Short = 1    'offset DAC / read channel 2
    ''' <summary>
    ''' Stored in bits 10-15 of the 16-bit expiry word in the license record. GetTrialInfo extracts
    ''' those bits, and the countdown in New runs only when they equal this value.
    ''' </summary>
    Private Const Trial_Flag As Byte = 1    'version bits 10-15 of a trial record

    ''' <summary>
    ''' Two maintenance dates, both Date.MinValue until set from elsewhere. MaintenanceValidBy with
    ''' no index returns the later of the two.
    ''' </summary>
    Friend mvarMaintValidBy() As Date = {Date.MinValue, Date.MinValue}

    Private _ScopePoint3 As Short
    Private _SynthBiasOn1 As Boolean
    Private _SynthBiasOn2 As Boolean
    Private _Present As Boolean
    Private _NewMotherBoard As Boolean

    Public BiasSource As clsMBIBias
    ''' <summary>
    ''' Rebuilt each time InitEEPROM runs. Every calibration lookup in this class reads column 1 of
    ''' its EEImg, so InitEEPROM and EEReceive must run before those lookups.
    ''' </summary>
    Public MainEE As EEPROM
    ''' <summary>
    ''' Created once here, but its address and its single field are configured in InitEEPROM.
    ''' Because of that, InitEEPROM must run before EEReceive is called on it.
    ''' </summary>
    Friend LicenseEEPROM As New EEPROM

#Region "Properties"

    ' Read only.
    Public Function VerifyDataBus() As Boolean
        ' Verify data bus by writing 0x5555 and 0xAAAA to the loopback register and reading back the result.
        ' Return true if write and read values match.
        Dim regval As Short
        ' The two patterns alternate bits, so each data line is checked both high and low. Any
        ' mismatch throws inside the Try, is logged and is rethrown as a generic critical failure,
        ' so callers see either True or an exception. The function returns False only when no
        ' hardware is present.
        Dim readVal As Short

        VerifyDataBus = False
        If Not HardwarePresent Then Exit Function

        Try
            VerifyDataBus = True
            regval = CType(21845, Short)   ' 0x55 55
            CurHdw.SetRegWord(MBREGADDR.REGWRRDLOOP, regval)
            readVal = CurHdw.GetRegWord(MBREGADDR.REGWRRDLOOP)
            If readVal <> regval Then
                VerifyDataBus = False
                Throw New Exception("Verify Data Bus Failed Wrote: '5555' Read: '" & readVal.ToString("X4") & "'")
            End If

            ' -21846 is the Short whose two's-complement bit pattern is 0xAAAA.
            regval = CType(-21846, Short)   ' 0xAA AA
            CurHdw.SetRegWord(MBREGADDR.REGWRRDLOOP, regval)
            readVal = CurHdw.GetRegWord(MBREGADDR.REGWRRDLOOP)
            If readVal <> regval Then
                VerifyDataBus = False
                Throw New Exception("Verify Data Bus Failed Wrote: 'AAAA' Read: '" & readVal.ToString("X4") & "'")
            End If
        Catch ex As Exception
            ExceptionHandler("VerifyDataBus", ex, ErrModid)
            Throw New Exception("Critical failure occured.")
        End Try
    End Function
    ' True if run on new hardware.
    ' We determine this by checking for the status of the direction write
    ' register code. Unlike the original mobo, this chip pulls down the
    ' status bit. The original pulled it up.
    Public ReadOnly Property IsNewMotherBoard() As Boolean
        Get
            ' Each read of this property also sets the NewMotherBoardDetected flag, so reading it
            ' has a side effect.
            If CurHdw.GetRegBits(REGADDR.REGSSTATUS, STATREG.NEWMOTHERBRD) = 0 Then
                NewMotherBoardDetected = True
                IsNewMotherBoard = True
            Else
                NewMotherBoardDetected = False
                IsNewMotherBoard = False
            End If
        End Get
    End Property

    Public Property Present() As Boolean
        Get
            Present = _Present
        End Get
        Set(ByVal Value As Boolean)
            _Present = Value
        End Set
    End Property

    Public Property SynthBiasOn1() As Boolean
        Get
            SynthBiasOn1 = _SynthBiasOn1
        End Get
        Set(ByVal Value As Boolean)
            ' The register bit is written before the cached field is updated. The getter returns
            ' only the cached value and never reads the hardware back.
            If (Value = True) Then
                CurHdw.SetRegBits(MBREGADDR.REGWRT2, REG2.SynthBias1On, REG2.SynthBias1On)
            Else
                CurHdw.SetRegBits(MBREGADDR.REGWRT2, REG2.SynthBias1On, 0)
            End If

            _SynthBiasOn1 = Value
        End Set
    End Property

    Public Property SynthBiasOn2() As Boolean
        Get
            SynthBiasOn2 = _SynthBiasOn2
        End Get
        Set(ByVal Value As Boolean)
            If (Value = True) Then
                CurHdw.SetRegBits(MBREGADDR.REGWRT2, REG2.SynthBias2On, REG2.SynthBias2On)
            Else
                CurHdw.SetRegBits(MBREGADDR.REGWRT2, REG2.SynthBias2On, 0)
            End If

            _SynthBiasOn2 = Value
        End Set
    End Property

    Public Property NewMotherBoard() As Boolean
        Get
            NewMotherBoard = _NewMotherBoard
        End Get
        Set(ByVal Value As Boolean)
            _NewMotherBoard = Value
        End Set
    End Property

    Public Property ScopePoint3() As Short
        Get
            ScopePoint3 = _ScopePoint3
        End Get
        Set(ByVal Value As Short)
            Try
                ' Accepted values 0-7 fit the three-bit ADRDIGSCP field and match the SCOPE3
                ' values. Any other value throws and is caught and logged here, leaving both the
                ' register and _ScopePoint3 unchanged.
                If Value >= 0 And Value <= 7 Then
                    CurHdw.SetRegBits(MBREGADDR.REGWRT2, MBREG2.ADRDIGSCP, Value)
                    _ScopePoint3 = Value
                Else
                    Throw New Exception("Invalid Scope Point Selection: " & CInt(Value))
                End If
            Catch ex As Exception
                ExceptionHandler("ScopePoint3", ex, ErrModid)
            End Try
        End Set
    End Property

#End Region

#Region "Initialization"
    Public Sub New()

        Dim RetCode As Boolean
        Dim tmpstr As String

        Try
            ' NewMotherBoard must be set before InitEEPROM, because InitEEPROM picks EEPROM
            ' address 2 or 7 from it.
            NewMotherBoard = IsNewMotherBoard
            If NewMotherBoard Then
                CurHdw.SetRegBits(MBREGADDR.REGDIR, DIRREG.Convert, DIRREG.Convert)
                InitEEPROM()
                MainEE.EEReceive()

                ' A board reporting the new status bit counts as present only if its EEPROM Board
                ' ID field reads "MTHRBRD". Otherwise the code falls back to old-board settings
                ' (Convert cleared, bits &H300 set in REGWRT2), re-initialises the EEPROM at
                ' address 7 and tests the Preamp Head # field for "5".
                If MainEE.EEGetReadField(EEMAINFLDS.BOARDID) = "MTHRBRD" Then
                    gStatus.Message = ("Mother Board - FOUND")
                    Present = True
                    VerifyDataBus()
                Else
                    Present = False
                    gStatus.Message = ("Mother Board - Not FOUND")
                    NewMotherBoard = False
                    NewMotherBoardDetected = False
                    CurHdw.SetRegBits(MBREGADDR.REGDIR, DIRREG.Convert, 0)
                    ' set slow IO 
                    CurHdw.SetRegBits(MBREGADDR.REGWRT2, &H300, &H300)
                    InitEEPROM()
                    MainEE.EEReceive()

                    If MainEE.EEGetReadField(EEMAINFLDS.PRWRHD) = "5" Then
                        gStatus.Message = ("Main Board - FOUND")
                        Present = True
                    Else
                        Present = False
                        gStatus.Message = ("Main Board - Not FOUND")
                        ' Neither probe matched, so the new-board flags and the Convert bit are
                        ' restored. The data bus is still checked even though Present stays False.
                        NewMotherBoard = True
                        NewMotherBoardDetected = True
                        CurHdw.SetRegBits(MBREGADDR.REGDIR, DIRREG.Convert, DIRREG.Convert)
                        VerifyDataBus()
                    End If
                End If
            Else
                CurHdw.SetRegBits(MBREGADDR.REGDIR, DIRREG.Convert, 0)
                ' set slow IO 
                CurHdw.SetRegBits(MBREGADDR.REGWRT2, &H300, &H300)
                InitEEPROM()
                MainEE.EEReceive()

                If MainEE.EEGetReadField(EEMAINFLDS.PRWRHD) = "5" Then
                    gStatus.Message = ("Main Board - FOUND")
                    Present = True
                Else
                    Present = False
                    gStatus.Message = ("Main Board - Not FOUND")
                End If
            End If

            If Present Then

                ' Copying the read image into the write image makes later EESend calls write back
                ' what was read, apart from fields changed afterwards.
                MainEE.EEImageCopyReadToWrite()
                ' set e-ram outputs to zero
                CurHdw.SetRegWord(16, 0)
                CurHdw.SetRegWord(48, 0)
                CurHdw.SetRegWord(64, 0)
                CurHdw.SetRegWord(160, 0)
                CurHdw.SetRegWord(192, 0)

                ' On newer boards the DACADR bits are first cleared, and the value of
                ' DACADDR.BIAS2DAC is written to the DAC data register. The DACADR bits are then
                ' set to the BIAS2DAC input and the same value is written again. Older boards
                ' instead get 2048 written straight into both bias DAC registers.
                If Asc(MainBoardRev) >= Asc("Q") Or NewMotherBoard Then
                    ' set synth ctrl to 0  for init
                    ' set synth command to config
                    CurHdw.SetRegBits(MBREGADDR.REGWRT2, REG2.DACADR, 0)
                    If NewMotherBoard Then
                        CurHdw.SetRegWord(MBREGADDR.REGDACENABLE, DACADDR.BIAS2DAC)
                    Else
                        CurHdw.SetRegWord(REGADDR.REGDACENABLE, DACADDR.BIAS2DAC)
                    End If
                    CurHdw.SetRegBits(MBREGADDR.REGWRT2, REG2.DACADR, DACADDR.BIAS2DAC)

                    If NewMotherBoard Then
                        CurHdw.SetRegWord(MBREGADDR.REGDACENABLE, DACADDR.BIAS2DAC)
                    Else
                        CurHdw.SetRegWord(REGADDR.REGDACENABLE, DACADDR.BIAS2DAC)
                    End If
                Else
                    CurHdw.SetRegWord(ORGREGADDR.BIAS1DACEN, 2048)
                    CurHdw.SetRegWord(ORGREGADDR.BIAS2DACEN, 2048)
                End If

            End If

            RetCode = False

            If HardwarePresent Then
                LicenseEEPROM.EEReceive()
                ' And binds tighter than Or here. The license is regenerated either when the board
                ' is present but its EEPROM failed to initialise, or whenever bit 1 of RunVector
                ' is set, whatever the board state.
                If Present And MainEE.Initialized = EEPROM.EEPROMINIT.FAILED Or (gModMain.RunVector And 2) <> 0 Then
                    Dim rnd_cls As New Random
                    Dim id As UInteger
                    Dim hwID As String
                    Dim genID As String
                    ' NextDouble is in [0,1), and converting to UInteger rounds, so id is 0-65536.
                    ' Formatting with X5 and keeping the right four digits always gives four hex
                    ' characters. For example, 0.5 gives 32768, then "08000", then "8000".
                    id = CType(65536 * rnd_cls.NextDouble, UInteger)
                    hwID = id.ToString("X5")
                    hwID = Right(hwID, 4)
                    genID = "0000"
                    Dim ExpDate As UShort
                    ' Shift binds tighter than Or, so this is (1 << 10) Or day. On day 15 that
                    ' gives &H040F, written as "040F", with the DaysLeft bits 5-9 left at zero.
                    ExpDate = CInt(Trial_Flag) << 10 Or Now.Day
                    If Not RetCode Then
                        ' The 16-character record is the hardware ID as ASCII hex (for example
                        ' "8000" becomes "38303030"), then the four-digit expiry word, then "0000"
                        ' as the extension code.
                        LicenseEEPROM.EESetField(0, Char2Hex(hwID) & ExpDate.ToString("X4") & genID)
                        LicenseEEPROM.EESend(False)
                        LicenseEEPROM.EEReceive()
                        MainEE.UserWarned = True
                        MainEE.EESend(False)
                    End If
                    If (gModMain.RunVector And 2) <> 0 Then
                        tmpstr = ("License has been reset at user's request - hardware ID changed")
                        gUserMsgBox(tmpstr, MsgBoxStyle.OkOnly, "Quasi 97", 0)
                    Else
                        tmpstr = ("License tampering detected - hardware ID changed")
                        gUserMsgBox(tmpstr, MsgBoxStyle.OkOnly, "Quasi 97", 0)
                    End If
                Else
                    ' A blank record gets a fresh hardware ID with "00000000" after it.
                    ' GetTrialInfo reads that as version 0 with no days, so the trial countdown
                    ' below does not run on it.
                    If Hex2Char(LicenseEEPROM.EEGetReadField(0)) = EEPROM.STRING255.Substring(0, 8) Then
                        Dim rnd_cls As New Random
                        Dim id As UInteger
                        Dim hwID As String
                        id = CType(65536 * rnd_cls.NextDouble, UInteger)
                        hwID = id.ToString("X5")
                        hwID = Right(hwID, 4)
                        If Not RetCode Then
                            LicenseEEPROM.EESetField(0, Char2Hex(hwID) & "00000000")
                            LicenseEEPROM.EESend(False)
                            LicenseEEPROM.EEReceive()

                        End If
                        tmpstr = ("License empty detected - hardware ID has been reset")
                        gUserMsgBox(tmpstr, MsgBoxStyle.OkOnly, "Quasi 97", 0)
                    Else
                        LicenseEEPROM.EEImageCopyReadToWrite()
                        Dim ver As Byte
                        Dim DaysLeft As Byte
                        Dim LastDayUsed As Byte
                        Dim ext As UShort
                        GetTrialInfo(ver, DaysLeft, LastDayUsed, ext)
                        ' The countdown runs at most once per day-of-month change and stops at
                        ' zero. For example, the stored word &H04AE gives version 1, 5 days left
                        ' and last day 14. On day 20 it is rewritten as 1<<10 Or 4<<5 Or 20 =
                        ' &H0494. The ID (characters 0-7) and the extension code (characters
                        ' 12-15) are kept.
                        If ver = Trial_Flag Then
                            If LastDayUsed <> Now.Day And DaysLeft > 0 Then
                                DaysLeft -= 1
                                Dim newExpDate As UShort
                                newExpDate = CInt(ver) << 10 Or CInt(DaysLeft) << 5
                                newExpDate = newExpDate Or Now.Day
                                Dim tmpid As String
                                Dim tmpext As String
                                tmpid = LicenseEEPROM.EEGetField(0).Substring(0, 8)
                                tmpext = LicenseEEPROM.EEGetField(0).Substring(12, 4)
                                LicenseEEPROM.EESetField(0, tmpid + newExpDate.ToString("X4") + tmpext)
                                LicenseEEPROM.EESend(False)
                                LicenseEEPROM.EEReceive()
                            End If
                        End If
                    End If
                End If
                ' After any rewrite above, EEReceive has refreshed the read image, so this copy
                ' keeps the write image in step for later sends.
                LicenseEEPROM.EEImageCopyReadToWrite()
            End If
        Catch ex As Exception
            ExceptionHandler("Initializer", ex, ErrModid)
            Throw New Exception("Critical failure occured.")
        End Try
        gStatus.Clear()
    End Sub
    ''' <summary>
    ''' Expects an even-length string of hex digits; each pair becomes one character. An odd length
    ''' fails when reading the character at i + 1.
    ''' </summary>
    Private Function Hex2Char(ByVal hexstr As String) As String
        Dim i As Short
        Dim str As String

        str = ""
        For i = 0 To hexstr.Length - 1 Step 2
            str = str & Chr(System.Byte.Parse(hexstr.Chars(i) & hexstr.Chars(i + 1), System.Globalization.NumberStyles.HexNumber))
        Next i
        Hex2Char = str
    End Function
    ''' <summary>
    ''' Inverse of Hex2Char: each character's Asc code becomes two uppercase hex digits, for example
    ''' "8000" becomes "38303030".
    ''' </summary>
    Private Function Char2Hex(ByVal charstr As String) As String
        Dim i As Short
        Dim str As String

        str = ""
        For i = 0 To charstr.Length - 1
            str = str & Asc(charstr.Chars(i)).ToString("X2")
        Next i
        Char2Hex = str
    End Function
    Friend Function GetLockCode(Optional ByVal Generation As Byte = 0, Optional ByRef ExpDate As Date = Nothing) As String
        GetLockCode = ""
    End Function

#End Region

#Region "EEPROM"

    ''' <summary>
    ''' A fresh MainEE is built on every call, with its address taken from NewMotherBoard (2 new, 7
    ''' old). The AddItem calls must stay in EEMAINFLDS order, because fields are read by enum index
    ''' and MaxFields is BOARDID + 1 = 31. Failures are only logged, so the caller's next EEReceive
    ''' may act on a partly built object.
    ''' </summary>
    Public Sub InitEEPROM()
        Try
            MainEE = New EEPROM()
            With MainEE
                If NewMotherBoard Then
                    .Address = 2
                    .iD = "Mother Board EEPROM"
                Else
                    .iD = "Main Board EEPROM"
                    .Address = 7
                End If
                .MaxFields = EEMAINFLDS.BOARDID + 1
                .AddItem("Board Rev.", "A-A")
                .AddItem("Board SN.", "0000")
                .AddItem("Quasi SN.", "22000")
                .AddItem("Max. Bias", "20")
                .AddItem("Bias Steps", "16384")
                .AddItem("Preamp Head #", "5")
                .AddItem("Resistance Gain", "5.045")
                .AddItem("Magnet Res", "0")
                .AddItem("Field Gain", "100")
                .AddItem("Field Offset", "0")
                .AddItem("Bias Gain", "500")
                .AddItem("Temp Gain", ".08")
                .AddItem("Amplitude Gain", "1000")
                .AddItem("Temp Offset", "0")
                .AddItem("Feature Vector", "14")
                .AddItem("Field DAC Gain", "1")
                .AddItem("Magnet Response Time", ".5")
                .AddItem("Max Meas", "20")
                .AddItem("Meas Steps", "16384")
                .AddItem("Meas Convert Time", "5")
                .AddItem("Low Gain Offs Ch1 (mV)", "0")
                .AddItem("Low Gain Offs Ch2 (mV)", "0")
                .AddItem("Res Offset Ch1", "0")
                .AddItem("Res Offset Ch2", "0")
                .AddItem("License Key 1", "-")
                .AddItem("License Key 2", "-")
                .AddItem("QST Model", "2001Plus")
                .AddItem("ADC Settle Time(1-255)", "255")
                .AddItem("Inductive Pickup", "0")
                .AddItem("CRC", "0")
                .AddItem("Board ID", "MTHRBRD")
                .ProtectedFields.Clear()
                ' These three fields (serial numbers and revision) are placed in ProtectedFields,
                ' and BRDCRC is named as the CRC field.
                .ProtectedFields.AddRange(New Short() {EEMAINFLDS.QSTSN, EEMAINFLDS.BoardSN, EEMAINFLDS.BoardRev})
                .CRCField = EEMAINFLDS.BRDCRC
                ' The rows at SUMMJUNCT1 and SUMMJUNCT2 hold the License Key 1 and 2 entries.
                ' Column 3 of each row is set to nonNumericStr.
                .EEImg.Table.Rows(EEMAINFLDS.SUMMJUNCT1)(3) = EEPROM.EEFieldTypes.nonNumericStr
                .EEImg.Table.Rows(EEMAINFLDS.SUMMJUNCT2)(3) = EEPROM.EEFieldTypes.nonNumericStr
            End With
            CurHdw.AddEE(MainEE)

            ' The license record sits on the same EEPROM address as the board data, starting at
            ' memory address 248, with no CRC field. Its one field is 8 bytes, which holds the 16
            ' hex digits of its default value.
            With LicenseEEPROM
                If NewMotherBoard Then
                    .Address = 2
                Else
                    .Address = 7
                End If
                .MaxFields = 32
                .MemStartAddr = 248
                .CRCField = -1
                .iD = ""
                .AddItem2("LicInfo", "FFFFFFFFFFFFFFFF", EEPROM.EEFieldTypes.Unknown, 8)
            End With
        Catch ex As Exception
            ExceptionHandler("InitEEPROM", ex, ErrModid)
        End Try
    End Sub

    ''' <summary>
    ''' Characters 8-11 of the record form a 16-bit word: version in bits 10-15, days left in bits
    ''' 5-9 and last day used in bits 0-4. The words &amp;H2020, 0 and &amp;HFFFF all yield three
    ''' zeros. Characters 12-15 are returned as extcode. A short or non-hex record is logged and
    ''' leaves the outputs as passed in.
    ''' </summary>
    Friend Sub GetTrialInfo(ByRef ver As Byte, ByRef DaysLeft As Byte, ByRef LastDayUsed As Byte, ByRef extcode As UInt16)
        Try
            Dim valstr As String
            Dim val As UShort
            With LicenseEEPROM
                valstr = .EEGetField(0)
                val = UInt16.Parse(valstr.Substring(8, 4), System.Globalization.NumberStyles.HexNumber)
                If (val = &H2020 Or val = 0 Or val = &HFFFF) Then
                    ver = 0
                    DaysLeft = 0
                    LastDayUsed = 0
                Else
                    ver = CType((val And &HFC00) >> 10, Byte)
                    DaysLeft = CType((val And &H3E0) >> 5, Byte)
                    LastDayUsed = CType(val And &H1F, Byte)
                End If
                val = UInt16.Parse(valstr.Substring(12, 4), System.Globalization.NumberStyles.HexNumber)
                extcode = val
            End With
        Catch ex As Exception
            ExceptionHandler("GetTrialInfo ", ex, ErrModid)
        End Try
    End Sub

    ''' <summary>
    ''' Values are row indexes into MainEE.EEImg, so they must keep the same order as the AddItem
    ''' calls in InitEEPROM.
    ''' </summary>
    Public Enum EEMAINFLDS As Short
        BoardRev = 0
        BoardSN
        QSTSN
        maxBias
        BiasSteps
        PRWRHD
        HRESGAIN
        HMAGRES
        HFIELDGAIN
        HFIELDOFFS
        HBIASGAIN
        HTEMPGAIN
        HAMPGAIN
        HTEMPOFFS
        Feature
        HFIELDDACGAIN
        HMAGNETRESPONSE
        MEASMAX
        MEASSTEPS
        MEASCONVERT
        BIASOFFS1
        BIASOFFS2
        RESOFFS1
        RESOFFS2
        SUMMJUNCT1
        SUMMJUNCT2
        QSTMODEL
        ADCSettle
        IndPickup
        BRDCRC
        BOARDID
    End Enum

#End Region

#Region "BiasControl"

    ''' <summary>
    ''' This function should not be called by the operator.
    ''' This function will only set the raw DAC levels.
    ''' All high tech bias calculations must be done in CalibBias.
    ''' </summary>
    ''' <param name="val_Renamed"></param>
    ''' <remarks></remarks>
    Public Sub SetBias1Dac(ByRef val_Renamed As Short)

        ' Sets DACADR to the bias 1 input and sets GNDDACOUT together, then writes the raw code to
        ' the shared data register, at address 2 on the new board and 8 otherwise. Older boards
        ' use the dedicated register 14.
        If Asc(MainBoardRev) >= Asc("Q") Or NewMotherBoard Then
            ' set synth command to config
            CurHdw.SetRegBits(MBREGADDR.REGWRT2, REG2.DACADR Or REG2.GNDDACOUT, DACADDR.BIAS1DAC Or REG2.GNDDACOUT)
            If NewMotherBoard Then
                CurHdw.SetRegWord(MBREGADDR.REGDACENABLE, val_Renamed)
            Else
                CurHdw.SetRegWord(REGADDR.REGDACENABLE, val_Renamed)
            End If
        Else
            CurHdw.SetRegWord(ORGREGADDR.BIAS1DACEN, val_Renamed)
        End If
    End Sub
    ''' <summary>
    ''' This function should not be called by the operator.
    ''' This function will only set the raw DAC levels.
    ''' All high tech bias calculations must be done in CalibBias.
    ''' </summary>
    ''' <param name="val_Renamed"></param>
    ''' <remarks></remarks>
    Public Sub SetBias2Dac(ByRef val_Renamed As Short)

        ' Same sequence as SetBias1Dac but selects the bias 2 input, or the dedicated register 15
        ' on older boards.
        If Asc(MainBoardRev) >= Asc("Q") Or NewMotherBoard Then
            ' set synth command to config
            CurHdw.SetRegBits(MBREGADDR.REGWRT2, REG2.DACADR Or REG2.GNDDACOUT, DACADDR.BIAS2DAC Or REG2.GNDDACOUT)
            If NewMotherBoard Then
                CurHdw.SetRegWord(MBREGADDR.REGDACENABLE, val_Renamed)
            Else
                CurHdw.SetRegWord(REGADDR.REGDACENABLE, val_Renamed)
            End If
        Else
            CurHdw.SetRegWord(ORGREGADDR.BIAS2DACEN, val_Renamed)
        End If
    End Sub

    Public ReadOnly Property BiasSteps() As Single
        Get
            BiasSteps = CDbl(MainEE.EEImg(EEMAINFLDS.BiasSteps, 1))
        End Get
    End Property

    ''' <summary>
    ''' Maps a bias to a DAC code with zero near mid-scale and positive bias toward lower codes,
    ''' clamps it to [0, BiasSteps-1] and writes back the quantised bias. For example, with maxbias
    ''' 20 and 16384 steps, a bias of 10 gives 4095.5, which CShort rounds to 4096, and the bias is
    ''' returned as about 9.9988. Bit 0 of chan+1 selects bias 1 and bit 1 selects bias 2, so chan
    ''' 0, 1 and 2 drive DAC 1, DAC 2 and both.
    ''' </summary>
    Public Sub SetLowLevelBias(ByVal chan As Short, ByRef Bias As Single)
        If Not HardwarePresent Then Exit Sub
        Try
            Dim dacval As Short
            Dim maxbias As Single = CDbl(MainEE.EEImg(EEMAINFLDS.maxBias, 1))
            dacval = CShort(-Bias / maxbias * (BiasSteps / 2) + BiasSteps / 2 - 0.5)
            If dacval >= BiasSteps Then
                dacval = CShort(BiasSteps - 1)
            End If
            If dacval < 0 Then
                dacval = 0
            End If
            Bias = -((dacval + 0.5 - BiasSteps / 2) / (BiasSteps / 2)) * maxbias
            If ((chan + 1) And 1) <> 0 Then
                MainBrd.SetBias1Dac(dacval)
            End If
            If ((chan + 1) And 2) <> 0 Then
                MainBrd.SetBias2Dac(dacval)
            End If
        Catch ex As Exception
            ExceptionHandler("SetLowLevelBias", ex, ErrModid)
        End Try
    End Sub

#End Region

    Public ReadOnly Property MainBoardRev() As String
        Get
            Dim tmpstr As String
            tmpstr = MainEE.EEImg(EEMAINFLDS.BoardRev, 1)
            ' The first character of this value is what every Asc(MainBoardRev) >= Asc("Q") test
            ' compares. Asc raises an error on an empty string.
            MainBoardRev = ParseNext(tmpstr, "-")
        End Get
    End Property

    'MainBrd(idx) is MaintenanceValidBy(idx)
    <ComVisible(False)> Default Public ReadOnly Property MaintenanceValidByIdx(ByVal idx As Short) As Date
        Get
            Return MaintenanceValidBy(idx)
        End Get
    End Property

    ''' <summary>
    ''' A negative index returns the later of the two stored dates. Any other index reads the array
    ''' directly, so only 0 and 1 are valid.
    ''' </summary>
    <ComVisible(False)> Public ReadOnly Property MaintenanceValidBy(Optional ByVal idx As Short = -1) As Date
        Get
            If idx < 0 Then
                If mvarMaintValidBy(0) > mvarMaintValidBy(1) Then
                    MaintenanceValidBy = mvarMaintValidBy(0)
                Else
                    MaintenanceValidBy = mvarMaintValidBy(1)
                End If
            Else
                MaintenanceValidBy = mvarMaintValidBy(idx)
            End If
        End Get
    End Property

    ''' <summary>
    ''' The amplitude gain divided by the resistance gain, then halved. With the defaults, 1000 /
    ''' 5.045 / 2 is about 99.1.
    ''' </summary>
    Public Function AmpGain(ByVal ChanNum As Short) As Double
        AmpGain = Double.Parse(CStr(MainEE.EEImg(EEMAINFLDS.HAMPGAIN, 1))) / Double.Parse(CStr(MainEE.EEImg(EEMAINFLDS.HRESGAIN, 1))) / 2
    End Function

    Public Function lowGain(ByVal ChanNum As Short) As Object
        lowGain = Double.Parse(CStr(MainEE.EEImg(EEMAINFLDS.HRESGAIN, 1)))
    End Function

    ' System features type indicated by board rev 1A-1,1A-2 ...
    Enum SYSFEATURES As Integer
        ''' <summary>
        ''' Bit flags tested against the Feature Vector EEPROM field. Its default 14 (&amp;HE)
        ''' combines TEMPCONTROL, FASTTRANSFER and StaticTests.
        ''' </summary>
        INNERSENSOR = &H1       ' current model
        TEMPCONTROL = &H2       ' before switching to isothermal chamber
        FASTTRANSFER = &H4      ' rapid temp cycling
        StaticTests = &H8
        FEATAIRACTUATOR = &H10
        DISVREGVERIFY = &H20
        HIGHFIELDSYSTEM = &H40
        DisMAGOVERHEAT = &H80
        DisTestConfigLimit = &H100
    End Enum

#Region "Offset Control"
    ''' <summary>
    ''' Converts a millivolt offset into a DAC code, corrected by the per-channel offset from
    ''' CurHdw.GetOffsDacOffs. On newer boards the gain is 2*10*1/16384, about 0.00122, and the code
    ''' is centred at 8192. The result is clamped to 1-16384 and reduced by 1, giving 0-16383. For
    ''' example, 1 mV with zero correction gives 9830.4, then 9830, then 9829.
    ''' </summary>
    Public Sub SetOffsDac(ByRef chan As Short, ByRef offset As Single)
        ' offsets in millivolts
        Dim i As Short
        Dim dacgain As Double
        Dim scale As Single
        If Asc(MainBoardRev) >= Asc("Q") Or NewMotherBoard Then
            dacgain = 2 * OFFSDAC.DACMAX * GetOffsetDacGain(chan) / OFFSDAC.DACSTEPS
            scale = (offset / 0.5 - CurHdw.GetOffsDacOffs(CShort(chan))) / dacgain + OFFSDAC.DACSTEPS / 2
            If scale > OFFSDAC.DACSTEPS Then
                i = OFFSDAC.DACSTEPS
            Else
                If scale < 1 Then
                    i = 1
                Else
                    i = CShort(scale)
                End If
            End If
            i -= 1 'make true zero, 0 after subtracting 1

            Select Case chan
                Case 1
                    CurHdw.SetRegBits(MBREGADDR.REGWRT2, REG2.DACADR Or REG2.GNDDACOUT, DACADDR.OFFS2DAC Or REG2.GNDDACOUT)
                Case Else
                    CurHdw.SetRegBits(MBREGADDR.REGWRT2, REG2.DACADR Or REG2.GNDDACOUT, DACADDR.OFFS1DAC Or REG2.GNDDACOUT)
            End Select

            If NewMotherBoard Then
                CurHdw.SetRegWord(MBREGADDR.REGDACENABLE, i)
            Else
                CurHdw.SetRegWord(REGADDR.REGDACENABLE, i)
            End If
        Else
            ' Older boards use a quarter-size range: 4096 codes centred at 2048, clamped to
            ' 0-4095, with the gain taken from CurHdw.GetOffsDacGain instead of this class.
            dacgain = OFFSDAC.DACMAX * CurHdw.GetOffsDacGain(chan) / (OFFSDAC.DACSTEPS \ 4)
            scale = (offset / 0.5 - CurHdw.GetOffsDacOffs(CShort(chan))) / dacgain + OFFSDAC.DACSTEPS / 8
            If scale > OFFSDAC.DACSTEPS \ 4 - 1 Then
                i = OFFSDAC.DACSTEPS \ 4 - 1
            Else
                If scale < 0 Then
                    i = 0
                Else
                    i = CShort(scale)
                End If
            End If

            Select Case chan
                Case 1
                    CurHdw.SetRegWord(ORGREGADDR.EXTDACBEN, i)
                Case Else
                    CurHdw.SetRegWord(ORGREGADDR.EXTDACAEN, i)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Like SetOffsDac but without calibration, and only the upper end is clamped. An offset of 0
    ''' gives 8192 on newer boards and 2048 on older ones, and 5 mV reaches 16384 or 4096 and is
    ''' clamped to full scale. On newer boards a chan other than 0 or 1 leaves DACADR unchanged but
    ''' still writes the data register.
    ''' </summary>
    Public Sub SetOffsDacRaw(ByRef chan As Object, ByRef offset As Single)
        ' offsets in millivolts
        Dim i As Short
        Dim dacgain As Double
        If Asc(MainBoardRev) >= Asc("Q") Or NewMotherBoard Then
            dacgain = 2 * OFFSDAC.DACMAX / OFFSDAC.DACSTEPS
            i = CShort(offset / 0.5 / dacgain + OFFSDAC.DACSTEPS / 2)       ' zero in the center
            If i > (OFFSDAC.DACSTEPS - 1) Then
                i = OFFSDAC.DACSTEPS - 1
            End If
            Select Case chan
                Case Chan0
                    CurHdw.SetRegBits(MBREGADDR.REGWRT2, REG2.DACADR Or REG2.GNDDACOUT, DACADDR.OFFS1DAC Or REG2.GNDDACOUT)
                Case Chan1
                    CurHdw.SetRegBits(MBREGADDR.REGWRT2, REG2.DACADR Or REG2.GNDDACOUT, DACADDR.OFFS2DAC Or REG2.GNDDACOUT)
            End Select
            If NewMotherBoard Then
                CurHdw.SetRegWord(MBREGADDR.REGDACENABLE, i)
            Else
                CurHdw.SetRegWord(REGADDR.REGDACENABLE, i)
            End If
        Else
            dacgain = 2 * OFFSDAC.DACMAX / (OFFSDAC.DACSTEPS \ 4)
            i = CShort(offset / 0.5 / dacgain + OFFSDAC.DACSTEPS / 8)
            ' zero in the center
            If i > (OFFSDAC.DACSTEPS \ 4 - 1) Then
                i = OFFSDAC.DACSTEPS \ 4 - 1
            End If

            If chan = Chan1 Then
                CurHdw.SetRegWord(ORGREGADDR.EXTDACBEN, i)
            Else
                CurHdw.SetRegWord(ORGREGADDR.EXTDACAEN, i)
            End If
        End If

        ' Delay applied after every write, on both board types.
        CurHdw.Hdelay(10)
    End Sub

#End Region

#Region "scope control"
    <ComVisible(False)> Friend Sub RestoreScopePoints(ByVal s1 As Integer, ByVal s2 As Integer)
        ' This procedure does not affect the background sample or
        ' the quasi serial numbers.
        ' It does change the direction bits, reset them to known initial values.
        ' Any routine that calls this must restore it.

        CurHdw.SetRegBits(MBREGADDR.REGWRT, REGMBREGWRT.ADCSELINPUTA, 0)
        If Asc(MainBoardRev) >= Asc("Q") Or NewMotherBoard Then
            ' First clears ADCSELINPUTA, then writes s1 Or s2 under a mask: &H6FF on newer boards,
            ' &H63F on older ones. Values in separate fields combine, for example &H202 Or &H408 =
            ' &H60A. The older mask drops bits &H40 and &H80, so selections using them, such as
            ' &H240 or &H480, lose those bits there.
            CurHdw.SetRegBits(MBREGADDR.REGWRT, 1791, s1 Or s2)
        Else
            CurHdw.SetRegBits(MBREGADDR.REGWRT, 1599, s1 Or s2)
        End If
    End Sub

#End Region

#Region " adc control"
    Public Sub SelectADCMux1(ByRef val_Renamed As Short)
        ' The older mask &H207 lacks bit &H40, so on those boards a selection such as MR1LOCURR
        ' (&H240) is written as &H200.
        If Asc(MainBoardRev) >= Asc("Q") Or NewMotherBoard Then
            CurHdw.SetRegBits(MBREGADDR.REGWRT, ADCMUXMASK.A1MUX, val_Renamed)
        Else
            CurHdw.SetRegBits(MBREGADDR.REGWRT, &H207, val_Renamed)
        End If
    End Sub
    Public Sub SelectADCMux2(ByRef val_Renamed As Short)
        If Asc(MainBoardRev) >= Asc("Q") Or NewMotherBoard Then
            ' The older mask &H438 lacks bit &H80, so on those boards a selection such as
            ' MR2LOCURR (&H480) is written as &H400.
            CurHdw.SetRegBits(MBREGADDR.REGWRT, &H4B8, val_Renamed)
        Else
            CurHdw.SetRegBits(MBREGADDR.REGWRT, &H438, val_Renamed)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Both locals start at zero, so the result is 1 on newer or revision Q+ boards and 2 on older
    ''' ones, for either channel.
    ''' </summary>
    Public Function GetOffsetDacGain(ByRef chan As Short) As Single
        Dim calbiasgain, offsetdacgain As Single
        Select Case chan
            Case 1
                If Asc(MainBoardRev) >= Asc("Q") Or NewMotherBoard Then
                    If offsetdacgain = 0 Then offsetdacgain = 1
                Else
                    If offsetdacgain = 0 Then offsetdacgain = 2
                End If
                GetOffsetDacGain = offsetdacgain
            Case Else
                If Asc(MainBoardRev) >= Asc("Q") Or NewMotherBoard Then
                    If calbiasgain = 0 Then calbiasgain = 1
                Else
                    If calbiasgain = 0 Then calbiasgain = 2
                End If
                GetOffsetDacGain = calbiasgain
        End Select
    End Function

    ''' <summary>
    ''' Drives each offset DAC raw to +5 and -5 mV and reads back through HReadOffset. Each reading
    ''' must be within 1% of ±10. After CurHdw.SetOffset(chan, 0), the reading must be within ±0.01.
    ''' On a failure the user is asked whether to abort: Yes returns False and skips the final
    ''' zeroing of both DACs, while No continues the checks. Exceptions are logged, and the current
    ''' ret is returned.
    ''' </summary>
    Public Function VerifyOffsetDAC() As Boolean
        Dim dacgain As Single
        Dim dacgain2 As Single
        Dim os1 As Double
        Dim ret As Boolean
        Dim ret2 As MsgBoxResult
        ret = True
        Try
            If Asc(MainBoardRev) >= Asc("Q") Or NewMotherBoard Then
                dacgain = 10
                dacgain2 = 5
            Else
                dacgain = 10
                dacgain2 = 5
            End If
            SetOffsDacRaw(Chan0, dacgain2)
            os1 = CurHdw.HReadOffset(Chan0, 500)
            If (os1 / dacgain > 1.01) Or (os1 / dacgain < 0.99) Then
                ret2 = gUserMsgBox("Offset DAC 1 Fail." + " Set: " + CStr(dacgain) + " Read: " + CStr(os1) + " Abort Startup?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, "Quasi 97", 0)
                If ret2 = MsgBoxResult.Yes Then
                    ret = False
                    GoTo err_exit
                End If
            End If
            CurHdw.SetOffset(Chan0, 0)

            os1 = CurHdw.HReadOffset(Chan0, 500)

            If os1 > 0.01 Or os1 < -0.01 Then
                ret2 = gUserMsgBox("Offset DAC 1 Fail." + " Set: " + CStr(0) + " Read: " + CStr(os1) + " Abort Startup?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, "Quasi 97", 0)
                If ret2 = MsgBoxResult.Yes Then
                    ret = False
                    GoTo err_exit
                End If
            End If

            SetOffsDacRaw(Chan0, -dacgain2)
            os1 = CurHdw.HReadOffset(Chan0, 500)
            ' For the negative step, the ratio is taken as expected over read, so a reading of -10
            ' passes and a positive reading fails.
            If (-dacgain / os1 > 1.01) Or (-dacgain / os1 < 0.99) Then
                ret2 = gUserMsgBox("Offset DAC 1 Fail." + " Set: " + CStr(-dacgain) + " Read: " + CStr(os1) + " Abort Startup?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, "Quasi 97", 0)
                If ret2 = MsgBoxResult.Yes Then
                    ret = False
                    GoTo err_exit
                End If
            End If
            SetOffsDacRaw(Chan1, dacgain2)
            os1 = CurHdw.HReadOffset(Chan1, 500)
            If (dacgain / os1 > 1.01) Or (dacgain / os1 < 0.99) Then
                ret2 = gUserMsgBox("Offset DAC 2 Fail." + " Set: " + CStr(dacgain) + " Read: " + CStr(os1) + " Abort Startup?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, "Quasi 97", 0)
                If ret2 = MsgBoxResult.Yes Then
                    ret = False
                    GoTo err_exit
                End If
            End If
            CurHdw.SetOffset(Chan1, 0)

            os1 = CurHdw.HReadOffset(Chan1, 500)

            If os1 > 0.01 Or os1 < -0.01 Then
                ret2 = gUserMsgBox("Offset DAC 2 Fail." + " Set: " + CStr(0) + " Read: " + CStr(os1) + " Abort Startup?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, "Quasi 97", 0)
                If ret2 = MsgBoxResult.Yes Then
                    ret = False
                    GoTo err_exit
                End If
            End If

            SetOffsDacRaw(Chan1, -dacgain2)
            os1 = CurHdw.HReadOffset(Chan1, 500)
            If (-dacgain / os1 > 1.01) Or (-dacgain / os1 < 0.99) Then
                ret2 = gUserMsgBox("Offset DAC 2 Fail." + " Set: " + CStr(-dacgain) + " Read: " + CStr(os1) + " Abort Startup?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, "Quasi 97", 0)
                If ret2 = MsgBoxResult.Yes Then
                    ret = False
                    GoTo err_exit
                End If
            End If

            SetOffsDacRaw(Chan0, 0)
            SetOffsDacRaw(Chan1, 0)
            ret = True
err_exit:
        Catch ex As Exception
            ExceptionHandler("VerifyOffsetDAC", ex, ErrModid)
        End Try

        VerifyOffsetDAC = ret
    End Function

End Class

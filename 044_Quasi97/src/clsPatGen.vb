' Drives a pattern generator board through CurHdw register writes and describes the board through
' an EEPROM image. The constructor builds the EEPROM field layout, reads it from the board, and
' sets Present only when the board ID reads "PATGEN". Present then chooses between EEPROM values
' and fixed defaults for the field DAC and attenuation properties. Setters write the hardware
' first and then cache the value, and getters return only the cached value. Several properties
' share PGCNTRLREG, and each uses a mask so that only its own bits change.
Option Compare Binary
Option Explicit On
Imports System.BitConverter
Imports System.Runtime.InteropServices

<ComVisible(True), ClassInterface(ClassInterfaceType.AutoDual)>
Public Class clsPatGen
    Const ErrModId As String = "clsPatGen: "
    Const PGATTENUATION As Double = 6.6667 '2.5 * 2.6667 (2.6667 * most attenuated 100v span = 333 -> 6.6667% resolution)
    Const PG2ATTENUATION As Double = 3.33335
    Public Enum PATGENADDR
        DACWRT = &H10
        FIFOWRT = &H20
        PGCNTRLREG = &H30
        CNVRTDLYCOUNTER = &H40
        EECS = &H50
    End Enum
    ''' <summary>
    ''' Bit flags in PGCNTRLREG. RUNADCSEQUENCE (5) is RunSequence|RUNADC and RUNADCCPULOAD (6) is
    ''' RUNCPULOAD|RUNADC.
    ''' </summary>
    Public Enum PATGENCTLREG
        RunSequence = 1
        RUNCPULOAD = 2
        RUNADC = 4
        RETRANSMIT = 8
        CLRFIFO = &H10
        RDONE = &H20
        ENAPGOUT = &H40
        FLDDRVON = &H80
        RUNADCSEQUENCE = 5
        RUNADCCPULOAD = 6
    End Enum
    ''' <summary>
    ''' The values 0 to 6 are field indexes, so their order must match the AddItem order in
    ''' InitEEPROM.
    ''' </summary>
    Public Enum PATGENEEFLDS
        BOARDID
        BoardRev
        BoardSN
        FLDDACGN
        FLDDACMX
        FLDDACSTP
        BRDCRC
    End Enum
    Public PatGenEE As EEPROM
    Private _EnablePGOut As Boolean
    Private _FieldDriverOn As Boolean
    Private _DelayCounter As Short
    ''' <summary>
    ''' Byte view of the counter. Setting it goes through DelayCounterNew, so the upper byte becomes
    ''' 0.
    ''' </summary>
    Public Property DelayCounter() As Byte
        Get
            DelayCounter = DelayCounterNew And 255
        End Get
        Set(ByVal Value As Byte)
            DelayCounterNew = Value
        End Set
    End Property
    Public Property DelayCounterNew() As Short
        Get
            DelayCounterNew = _DelayCounter
        End Get
        Set(ByVal Value As Short)
            ' Swaps the two bytes, so the low byte is sent first: &H1234 becomes (&H34 << 8) |
            ' &H12 = &H3412. ToInt16 on the Integer's bytes keeps its low 16 bits, and mask &HFFFF
            ' writes the whole register.
            Dim tmpiData As Integer = ((Value And 255) << 8) Or (Value >> 8)
            CurHdw.SetRegBits(clsPatGen.PATGENADDR.CNVRTDLYCOUNTER, &HFFFFS, BitConverter.ToInt16(BitConverter.GetBytes(tmpiData), 0)) ' ' Low Byte First
            _DelayCounter = Value
        End Set
    End Property
    Private _SampleCounter As Byte
    Public Property SampleCounter() As Byte
        Get
            SampleCounter = _SampleCounter
        End Get
        Set(ByVal Value As Byte)
            ' The count goes into the upper byte of the control register under mask &HFF00: 5
            ' becomes &H0500. ToInt16 reinterprets the bits, so 200 (&HC800) is passed as a
            ' negative Short.
            CurHdw.SetRegBits(PATGENADDR.PGCNTRLREG, &HFF00S, BitConverter.ToInt16(BitConverter.GetBytes(CType(Value, UInt16) << 8), 0))
            _SampleCounter = Value
        End Set
    End Property
    Public ReadOnly Property PatGenAtten() As Single
        Get
            ' When the board is present, the smaller attenuation constant is used.
            PatGenAtten = IIf(Present, PG2ATTENUATION, PGATTENUATION)
        End Get
    End Property
    Public Property FieldDriverOn() As Boolean
        Get
            FieldDriverOn = _FieldDriverOn
        End Get
        Set(ByVal Value As Boolean)
            CurHdw.SetRegBits(PATGENADDR.PGCNTRLREG, &H80S, IIf(Value, PATGENCTLREG.FLDDRVON, 0))
            _FieldDriverOn = Value
        End Set
    End Property
    Public Property EnablePGOut() As Boolean
        Get
            EnablePGOut = _EnablePGOut
        End Get
        Set(ByVal Value As Boolean)
            CurHdw.SetRegBits(PATGENADDR.PGCNTRLREG, &H40S, IIf(Value, PATGENCTLREG.ENAPGOUT, 0))
            _EnablePGOut = Value
        End Set
    End Property
    Public ReadOnly Property FldDacMax As Single
        Get
            ' Without the board the defaults are a maximum of 20 and 16383 steps (2^14 - 1). The
            ' EEPROM default written in InitEEPROM is 16384.
            FldDacMax = IIf(Present, myCDbl(PatGenEE.EEImg(PATGENEEFLDS.FLDDACMX, 1)), 20)
        End Get
    End Property
    Public ReadOnly Property FldDacSteps As Integer
        Get
            FldDacSteps = IIf(Present, myCDbl(PatGenEE.EEImg(PATGENEEFLDS.FLDDACSTP, 1)), 2 ^ 14 - 1)
        End Get
    End Property
    Public ReadOnly Property FldDacGain As Single
        Get
            ' Without the board the gain comes from the main board's EEPROM instead.
            FldDacGain = IIf(Present, myCDbl(PatGenEE.EEImg(PATGENEEFLDS.FLDDACGN, 1)), myCDbl(MainBrd.MainEE.EEImg(clsMainBoard.EEMAINFLDS.HFIELDDACGAIN, 1)))
        End Get
    End Property
    ''' <summary>
    ''' Without the board, 20 / 16383 gives about 0.00122 per step.
    ''' </summary>
    Public ReadOnly Property FldDacRes As Single
        Get
            Return FldDacMax / FldDacSteps
        End Get
    End Property
    Private _Present As Boolean
    Public Property Present() As Boolean
        Get
            Return _Present
        End Get
        Set(ByVal Value As Boolean)
            _Present = Value
        End Set
    End Property
    Public Sub PGRunSequence(ByRef val_Renamed As Boolean)
        CurHdw.SetRegBits(clsPatGen.PATGENADDR.PGCNTRLREG, &H1S, IIf(val_Renamed, PATGENCTLREG.RunSequence, 0S))
    End Sub
    Public Sub PGRETransmit(ByRef val_Renamed As Boolean)
        CurHdw.SetRegBits(clsPatGen.PATGENADDR.PGCNTRLREG, &H8S, IIf(val_Renamed, clsPatGen.PATGENCTLREG.RETRANSMIT, 0))
    End Sub
    ''' <summary>
    ''' Board Rev. and Board SN. are listed as protected fields, and the last field holds the CRC.
    ''' Exceptions go to ExceptionHandler instead of propagating.
    ''' </summary>
    Public Sub InitEEPROM()
        Try
            PatGenEE = New EEPROM
            With PatGenEE
                .iD = "PatGen Board EEPROM"
                .Address = &H50S
                Call .AddItem("Board ID", "PATGEN")
                Call .AddItem("Board Rev.", "F-G")
                Call .AddItem("Board SN.", "001")
                Call .AddItem("Field Dac Gain", "1")
                Call .AddItem("Field Dac Max", "20")
                Call .AddItem("Field Dac Steps", "16384")
                Call .AddItem("CRC", "0")
                .ProtectedFields.Clear()
                .ProtectedFields.AddRange({PATGENEEFLDS.BoardRev, PATGENEEFLDS.BoardSN})
                .CRCField = PATGENEEFLDS.BRDCRC
            End With
            Call CurHdw.AddEE(PatGenEE)
        Catch excp As Exception
            ExceptionHandler("clsPatGen:InitEEPROM", excp, ErrModId)
        End Try
    End Sub
    ''' <summary>
    ''' The EEPROM must be set up before EEReceive. Only a matching board ID copies the read image
    ''' into the write image.
    ''' </summary>
    Public Sub New()
        InitEEPROM()
        PatGenEE.EEReceive()
        If PatGenEE.EEGetReadField(PATGENEEFLDS.BOARDID) = "PATGEN" Then
            PatGenEE.EEImageCopyReadToWrite()
            Present = True
            gStatus.Message = "Pattern Generator Board 2 - FOUND"
        Else
            gStatus.Message = "Pattern Generator Board 2 - Not FOUND"
            Present = False
        End If
        gStatus.Clear()
    End Sub
End Class

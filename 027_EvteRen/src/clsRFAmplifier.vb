' Models an RF amplifier card in slot DTNum of a cls2xMB16 motherboard, whose identity, AC gains
' and probe-amplifier flag live in an I2C EEPROM image. New fills the board ID table and then
' builds that image with defaults. Initialize must follow, once a motherboard exists: it points
' the EEPROM at the motherboard's interface and address, reads the card, and marks it present when
' the read board ID matches the table. The accessors then read or change image fields, and
' ShutDownDevice detaches the interface.
Imports System.Runtime.InteropServices
Imports EvteRen.modMain
Imports Quasi97.modInterface

<System.Runtime.InteropServices.ComVisible(True)> _
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> _
Partial Public Class clsRFAmplifier
    Inherits clsUnknownDevice

    ''' <summary>
    ''' EEPROM layout of the RF amplifier DT card (EEFields): header, then its AC gains and probe amplitude.
    ''' </summary>
    Private Sub InitEEPROM()
        ' Name/default pairs follow in EEFields order, so each pair's position is the field number
        ' used by EEGetField; the board ID default comes from BRDIDs, which is why New fills that
        ' table first.
        EEI2C = NewEEPROM(EEPROM.EETYPE.EEI2C, EEFields.CRCField, "Board ID", BRDIDs(0, 0), "CRC", "0", "Board SN.", "001", "Board Rev.", "A-A", _
            "AC Gain", "1", "Probe Amp", "1", "AC Gain Low Power", "1")
        EEI2C.ID = BRDIDs(0, 1)
    End Sub
    Private Const ErrModID As String = "clsRFAmplifier: "
    Public EEI2C As EEPROM
    Private Enum EEFields As Short
        BRDID = 0
        CRCField = 1
        BRDSN = 2
        brdRev = 3
        eACGain = 4
        eProbeAmp = 5
        eACGainLowPower = 6
    End Enum
    Private MotherBoard As cls2xMB16
    Public Function ProbeAmplifier() As Boolean
        ' Only the exact text "1" gives True; "0", "" or " 1" all give False.
        If EEI2C.EEGetField(EEFields.eProbeAmp) = "1" Then Return True Else Return False
    End Function
    Public Overrides ReadOnly Property FABNum() As String
        Get
            Return EEI2C.EEGetField(EEFields.BRDID)

        End Get
    End Property
    Public Overrides ReadOnly Property FABRev() As String
        Get
            Return "A"
        End Get
    End Property
    Public Property ACGain() As Single
        Get
            Dim vAC As Single
            ' The field text converts implicitly to Single, so non-numeric text throws here rather
            ' than yielding 0.
            vAC = EEI2C.EEGetField(EEFields.eACGain)
            Return vAC
        End Get
        Set(ByVal value As Single)
            EEI2C.EESetField(EEFields.eACGain, Val(CStr(value)))
        End Set
    End Property
    Public Property ACGainLowPower() As Single
        Get
            Dim vAC As Single
            vAC = EEI2C.EEGetField(EEFields.eACGainLowPower)
            Return vAC
        End Get
        Set(ByVal value As Single)
            EEI2C.EESetField(EEFields.eACGainLowPower, Val(CStr(value)))
        End Set
    End Property
    Public Sub New()
        MyBase.New() ' impartant to call base implementation
        ' Each row is an accepted board: column 0 is the ID compared with the EEPROM, column 1 the
        ' name put into the EEPROM ID.
        ReDim BRDIDs(1, 1)
        BRDIDs(0, 0) = "11437"
        BRDIDs(0, 1) = "RF Preamp"
        BRDIDs(1, 0) = "11652"
        BRDIDs(1, 1) = "RF Preamp"
        InitEEPROM()
    End Sub
    Function SerialNumber() As String
        Return EEI2C.EEGetField(EEFields.BRDSN)
    End Function


    Public Overrides Property ParentDev() As clsUnknownDevice
        Get
            Return MotherBoard
        End Get
        Set(ByVal value As clsUnknownDevice)
            MotherBoard = CType(value, cls2xMB16)
        End Set
    End Property
    Public Overloads Sub Initialize(ByRef mb As cls2xMB16, ByRef DTNum As Short)

        Try
            MotherBoard = mb
            MyBase.Initialize(mb.objIF, DTNum)
            Dim tstr As String
            SlotNumber = DTNum
            tstr = "[" & mb.SlotNumber & "] "

            EEI2C.objIF = mb.objIF
            EEI2C.ID = tstr & BRDIDs(0, 1) & " @ " & SlotNumber
            ' Each motherboard slot gets its own bus address, e.g. slot 3 gives &H8023, while
            ' DTNum picks the card through SubAddress.
            EEI2C.Address = CUShort(&H8020 + mb.SlotNumber)
            EEI2C.SubAddress = DTNum
            EEI2C.EEReceive()
            Dim t As Integer
            For t = 0 To UBound(BRDIDs)
                ' The first row whose ID equals the read board ID wins; on a failed read or no
                ' match the InitEEPROM defaults stay and mvarPresent isn't set to True here.
                If EEI2C.Initialized = EEPROM.EEINIT.SUCCESS And EEI2C.EEGetReadField(EEFields.BRDID) = BRDIDs(t, 0) Then
                    EEI2C.EEImageCopyReadToWrite()
                    mvarPresent = True
                    If BRDIDs(t, 0) = "11652" Then
                        ' Only board 11652 carries these extra fields; non-numeric text in field 7
                        ' makes CSng throw into the Catch after mvarPresent is already True,
                        ' whereas field 8 is checked first.
                        QST.QSTHardware.ReadBiasSettleTime_ms = CSng(EEI2C.EEGetField(7))
                        If IsNumeric(EEI2C.EEGetField(8)) Then
                            QST.Barx2G3Parameters.RDChan.ResOffset(1) = CSng(EEI2C.EEGetField(8))
                        End If
                    End If
                    Exit For
                End If
            Next

        Catch e As Exception
            ExceptionHandler(e, ErrModID, "Initialize")

        End Try
    End Sub
    Public Overrides Sub ShutDownDevice()
        EEI2C.objIF = Nothing
    End Sub
    Public Overloads Overrides ReadOnly Property DeviceName(Optional ByVal purpose As Byte = 0) As String
        Get
            Return "SpectrumAmplifier"
        End Get
    End Property

End Class

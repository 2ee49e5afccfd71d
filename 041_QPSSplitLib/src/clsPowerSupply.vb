' Represents one magnet power-supply channel on a shared clsInterface. HardwareInitialize must run
' first: it stores the interface, channel and axis label, builds the board EEPROM map and marks
' the supply present only when the board ID reads QPS or QMS. PSStatus then reads the status bits
' through GetPSStatus and throws on an off, tripped or overheated driver, which callers use for
' health checks.
Option Explicit On
Public Class clsPowerSupply
    Private mvarReg As clsInterface
    Public psEE As EEPROM
    Private Const ErrModID As String = "clsPowerSupply: "

    Private _Axis As String
    Public Property Axis() As String
        Get
            Return _Axis
        End Get
        Set(ByVal Value As String)
            _Axis = Value
        End Set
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
    Private _Channel As Short
    Public Property Channel() As Short
        Get
            Return _Channel
        End Get
        Set(ByVal Value As Short)
            _Channel = Value
        End Set
    End Property
    Public Sub PSStatus()
        ' An absent supply is not checked and never throws.
        If Present Then
            Dim statreg As UShort = GetPSStatus()

            ' PWRON set means the driver is off, while PROTCIRC and OVERHEAT are active-low: a
            ' cleared bit reports the fault.
            If (statreg And STATUSREG.PWRON) > 0 Then
                Throw New Exception(Axis & " Magnet Driver is Off")
            End If
            If (statreg And STATUSREG.PROTCIRC) = 0 Then
                Throw New Exception(Axis & " Magnet Protection Circuit Tripped")
            End If
            If (statreg And STATUSREG.OVERHEAT) = 0 Then
                Throw New Exception(Axis & " Magnet Driver Overheat")
            End If
        End If

    End Sub


    Public ReadOnly Property MagnetVGain() As Single
        Get
            ' Parses the EEPROM text, so a non-numeric field throws.
            Return Single.Parse(psEE.EEGetField(EEPSFLDS.BRDMAGVGAIN))
        End Get
    End Property


    Public Sub InitEEPROM()
        Try
            psEE = New EEPROM
            With psEE
                .SetInterface(mvarReg)  'use same interface object
                .ID = "Power Supply Board-" & Axis & " EEPROM"
                ' CSMask is the channel number and selects this supply's chip. The AddItem order
                ' must match EEPSFLDS; e.g. CRC is the fifth item, index 4.
                .Address = &H11S 'PS eeprom starts on 0x11
                .CSMask = Channel   'Unique for particular PS
                .AddressType = 4
                .AddItem("Board ID", "QPS")
                .AddItem("Board Rev.", "A-A")
                .AddItem("Board SN.", "001")
                .AddItem("Magnet V Gain", ".125")
                .AddItem("CRC", "0")
                .AddItem("Max Current (A)", "10")
                psEE.CRCField = EEPSFLDS.BRDCRC
            End With
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "InitEEPROM")
        End Try
    End Sub

    Public Sub HardwareInitialize(ByVal lAxis As Short, ByRef lAxisLabel As String, ByRef intrf As clsInterface)
        Try
            mvarReg = intrf
            Channel = lAxis
            Axis = lAxisLabel
            InitEEPROM()

            psEE.EEReceive() 'It reads serial image from fram (8bit) 
            ' Any other board ID leaves the supply marked absent.
            If psEE.EEGetReadField(EEPSFLDS.BRDID) = "QPS" Or psEE.EEGetReadField(EEPSFLDS.BRDID) = "QMS" Then
                Present = True
                GetPSStatus()
                ' Copies the read image into the write image so later writes keep the board's
                ' existing contents.
                psEE.EEImageCopyReadToWrite()
            Else
                Present = False
            End If
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "Initialize")
        End Try
    End Sub

    ''' <summary>
    ''' Selects this channel, switches the page from EEPROM to status and reads eight words from
    ''' &amp;H11. Each nonzero word i sets bit i of the result, so words 1 and 2 nonzero give
    ''' &amp;H6.
    ''' </summary>
    Public Function GetPSStatus() As UShort
        Dim i As Short
        Dim Larr(7) As UShort
        mvarReg.USBQPSChannel = Channel
        mvarReg.SetRegBits(clsHardware.RegQPSConfig.Addr, clsHardware.RegQPSConfig.QPSEEPROM, 0)
        mvarReg.SetRegBits(clsHardware.RegQPSConfig.Addr, clsHardware.RegQPSConfig.QPSStatus, 1)
        mvarReg.GetRegBlock(&H11US, Larr)

        GetPSStatus = 0S
        For i = 0 To UBound(Larr)
            If Larr(i) > 0 Then
                GetPSStatus = GetPSStatus Or &H1US << (i And &HFS)
            End If
        Next
        ' Rewrites the master field, which USBQPSChannel may have replaced with the dummy value.
        mvarReg.QSTMaster = mvarReg.QSTMaster   'Restart read registers

    End Function

    Public Enum EEPSFLDS As Short
        BRDID = &H0
        brdRev = EEPSFLDS.BRDID + 1
        BRDSN = EEPSFLDS.brdRev + 1
        BRDMAGVGAIN = EEPSFLDS.BRDSN + 1
        BRDCRC = EEPSFLDS.BRDMAGVGAIN + 1
        brdMaxCurrent = EEPSFLDS.BRDCRC + 1
    End Enum

    Public Enum STATUSREG As Short
        PWRON = &H4S
        PROTCIRC = &H1S
        OVERHEAT = &H2S
    End Enum

End Class

''' <summary>
''' One bias source of an x12 DT card: a control register at the base address (bit 0 passes the DAC
''' to the output, bits 2-3 pick the range) and the DAC level register after it. Its EEPROM holds the
''' board ID, CRC, serial number and revision; the source is present when that ID reads back.
''' </summary>
Public Class x12Bias
    Private Const DACOUT As UShort = &H1US
    Private Const RANGEMASK As UShort = &HCUS
    Private Shared ReadOnly EEAddr() As UShort = {50059US, 49547US}
    Private Shared ReadOnly BoardIDs() As String = {"11787", "11786"}

    Public ReadOnly CtrlAddr As UShort
    Public ReadOnly DACAddr As UShort
    Public ReadOnly Side As Short
    Public ReadOnly DTNum As Short
    Public EE As EEPROM
    Private objIF As clsRootCOM
    Private _present As Boolean = False

    Public Sub New(ByVal regAddr As UShort, ByVal lSide As Short, ByVal dbNum As Short)
        CtrlAddr = regAddr
        DACAddr = CUShort(regAddr + 1)
        Side = lSide
        DTNum = dbNum
        EE = New EEPROM
        With EE
            .ID = "Bias SRC " & (1 + Side) & "." & (1 + DTNum) & " [" & Hex(CtrlAddr) & "]"
            .AddressType = EEPROM.EETYPE.EEI2C
            .Address = EEAddr(Side)
            .SubAddress = 1 + DTNum
            .CRCField = clsUnknownDevice.EEBRDFLDS.BRDCRC
            .AddItem("Board ID", BoardIDs(DTNum Mod 2))
            .AddItem("CRC", "0")
            .AddItem("Board SN.", "001")
            .AddItem("Board Rev.", "A-A")
        End With
    End Sub

    Public ReadOnly Property Present As Boolean
        Get
            Return _present
        End Get
    End Property

    ''' <summary>
    ''' Reads the source's EEPROM through objIf and adds it to eeproms when the board ID matches.
    ''' </summary>
    Public Sub Initialize(ByVal objIf As clsRootCOM, ByVal eeproms As List(Of EEPROM))
        Me.objIF = objIf
        EE.objIF = objIf
        EE.EEReceive()
        _present = (EE.Initialized = EEPROM.EEINIT.SUCCESS) AndAlso Array.IndexOf(BoardIDs, EE.EEGetReadField(clsUnknownDevice.EEBRDFLDS.BRDID)) >= 0
        If _present Then
            EE.EEImageCopyReadToWrite()
            eeproms.Add(EE)
        End If
    End Sub

    ''' <summary>
    ''' Output(0) passes the DAC level to the output (bit 0 of the control register).
    ''' </summary>
    Public Property Output(ByVal idx As Short) As Boolean
        Get
            Return (objIF.RegValue(CtrlAddr, DACOUT) <> 0)
        End Get
        Set(ByVal value As Boolean)
            objIF.SetRegB(CtrlAddr, DACOUT, If(value, DACOUT, 0US))
        End Set
    End Property

    ''' <summary>
    ''' Range index 0-3 in bits 2-3 of the control register.
    ''' </summary>
    Public Property BiasRange As Short
        Get
            Return CShort(objIF.RegValue(CtrlAddr, RANGEMASK) >> 2)
        End Get
        Set(ByVal value As Short)
            objIF.SetRegB(CtrlAddr, RANGEMASK, CUShort((value << 2) And RANGEMASK))
        End Set
    End Property

    ''' <summary>
    ''' The DAC level register.
    ''' </summary>
    Public Property Bias As UShort
        Get
            Return objIF.RegValue(DACAddr, &HFFFFUS)
        End Get
        Set(ByVal value As UShort)
            objIF.SetRegWord(DACAddr, value)
        End Set
    End Property
End Class

' Defines a fallback tester configuration and the x12 auxiliary, ELG and preamp adapters used by
' the tester. clsUnknownTooling builds an EEPROM descriptor holding a placeholder board ID and a
' CRC entry, and reads it in Initialize. Most of its overrides return fixed values or do nothing.
' auxChannel and elgChannel turn a sense-pair choice into a front-end mux setting through lookup
' tables. The setters write through to the shared bias source bSource, which must be assigned
' before any of them run. PreampIC wraps an x12Preamp, and PreampSelect also wires
' x12PreampIOInterf to that preamp's writer IO, so register calls made through either path reach
' the same hardware writer.
Imports x12core
Imports Q97Shared
Public Class clsUnknownTooling
    Inherits clsDefTConfig
    Public EE As EEFrEnd

    Public Sub New()
        MyBase.New()
        MyBase.Feat.tconfigIDX = modMain.eTConfig.ConfigUnknown
        ' The single board ID is reused below as the EEPROM "Board ID" item, so the reported ID
        ' and the stored one come from the same value.
        MyBase.myBoardIDs = {"unknown"}
        EE = New EEFrEnd

        With EE
            .iD = "unknown Tooling EEPROM"
            .Address = &H2
            .AddressType = EEFrEnd.EETYPE.EEEXTCTL
            .AddItem("Board ID", MyBase.myBoardIDs(0))
            .AddItem("CRC", "0")
            ' CRCField is 1, matching the position of the CRC entry as the second item added;
            ' reordering the AddItem calls would need this value updated.
            .CRCField = 1
        End With

    End Sub
    ''' <summary>
    ''' Plain backing storage: assigning a preamp here performs no hardware action.
    ''' </summary>
    Private _PreampIC As clsPreampControl
    Public Overrides Property PreampIC() As clsPreampControl
        Get
            Return _PreampIC
        End Get
        Set(ByVal value As clsPreampControl)
            _PreampIC = value
        End Set
    End Property
    Private _EnableCheckContact As Boolean
    Public Overrides Property EnableCheckContact() As Boolean
        Get
            Return _EnableCheckContact
        End Get
        Set(ByVal value As Boolean)
            _EnableCheckContact = value
        End Set
    End Property

    Friend Overrides ReadOnly Property FieldPolByCartridge() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' This and the following empty overrides make base-class calls for calibration, monitoring,
    ''' bias state and EEPROM saving do nothing on this configuration.
    ''' </summary>
    Public Overrides Sub CalSetDCVOffset(ByVal ch As Integer, ByVal voffs As Double)
    End Sub


    Public Overrides Sub ProdEvents_RunTestInitiate()
    End Sub

    Public Overrides Sub RegisterMonitors(Optional ByRef DoRegister As Boolean = True)
    End Sub
    Friend Overrides Sub QuasiclsStartPartial(ByRef dostart As Boolean)
    End Sub

    Friend Overrides Sub QuasiReadBiasAfterPreamp(ByVal value As Boolean)

    End Sub

    Friend Overrides Sub QuasiReadBiasBeforePreamp(ByVal value As Boolean)

    End Sub

    Friend Overrides Sub SaveCalFactorsToEEPROM()

    End Sub

    Friend Overrides Sub setCalQSTSN(ByVal qSTSerNumber As String)

    End Sub

    Friend Overrides Sub SynthDetermineBiasState(ByVal biasInWrite As Short, ByVal biasInRead As Short)

    End Sub

    Friend Overrides Sub SystemSetTesterConfig(ByVal value As Short, ByVal deselect As Boolean)

    End Sub

    ''' <summary>
    ''' Indicates whether or not a cartridge is on the system.
    ''' </summary>
    ''' <param name="quiet">Supress error messages that would result from failure to detect.</param>
    ''' <returns>True if cartridge is present, false otherwise.</returns>
    Public Overrides Function DetectCartridge(quiet As Boolean) As Boolean
        ' Reports a cartridge unconditionally and ignores quiet, so detection never fails here.
        Return True
    End Function
    ''' <summary>
    ''' Read bias is bounded by the fixed range 0 to 1000, with MinReadBias below.
    ''' </summary>
    Public Overrides Function MaxReadBias() As Double
        Return 1000
    End Function

    Public Overrides Function MinReadBias() As Double
        Return 0
    End Function

    Friend Overrides Function ACBiasControlsCapable() As Boolean
        Return False
    End Function

    Friend Overrides Function PreampGainFormula() As String
        Return ""
    End Function

    Public Overrides Sub Initialize()
        ' Initialization only loads EEPROM contents into the descriptor built by the constructor.
        EE.EEReceive()
    End Sub

    Public Overrides Function UserID() As String
        Return "Unidentified HDW"
    End Function

    Public Overrides Function initSysControls() As List(Of paramContainer)
        ' An empty list means this configuration exposes no system controls.
        Dim ls As New List(Of paramContainer)
        Return ls
    End Function
End Class
Namespace x12tconfig
    ''' <summary>
    ''' Bias channel whose sense pair and bias range are pushed straight into its bias source and
    ''' front end; SubType picks the aux or ELGD wiring and defaults.
    ''' </summary>
    Public Class auxChannel
        Inherits clsQuasiResChannel
        Implements iOmmitedPropLookup

        Public Enum eSubTypes
            aux
            elgd
        End Enum
        ''' <summary>
        ''' SubType is the row index into SensePairLUT (aux = 0, elgd = 1) and also chooses which
        ''' defaults and reset routine are used.
        ''' </summary>
        Public SubType As eSubTypes = eSubTypes.aux

        ''' <summary>
        ''' The SensePair, BiasRange, RWMode, ChannelEnable and ValidateBias members all dereference
        ''' bSource, so it must be set before any of them are used.
        ''' </summary>
        Public bSource As x12chPairBias

        Public Enum eSns
            Vpos
            twoPt
            Ipos
        End Enum

        ''' <summary>
        ''' The limits {iVpos, iI, 2} evaluate to 0, 1 and 2, which line up with the eSns positions
        ''' and the LUT columns.
        ''' </summary>
        Protected Const iVpos As Integer = 0
        Protected Const iI As Integer = 1

        ''' <summary>
        ''' Rows are indexed by SubType and columns by sense pair. The shared mux fields declared
        ''' below are initialized before any instance exists, so they are ready when this table is
        ''' filled.
        ''' </summary>
        Private SensePairLUT(,) As x12FrontEnd.MuxConfig = {{muxAPos, muxA2pt, muxAI},
        {muxEDPos, muxED2pt, muxEDI}}

        Private Shared muxAPos As _
            New x12FrontEnd.MuxConfig(Pos:=x12FrontEnd.MuxConfig.posConst.Pos_ADC1r1, Neg:=x12FrontEnd.MuxConfig.negConst.Neg_ADC1r1)
        Private Shared muxA2pt As _
            New x12FrontEnd.MuxConfig(Pos:=x12FrontEnd.MuxConfig.posConst.Pos_ADC2r0, Neg:=x12FrontEnd.MuxConfig.negConst.Neg_ADC2r1)
        Private Shared muxAI As _
            New x12FrontEnd.MuxConfig(P0:=x12FrontEnd.MuxConfig.p0Const.P0_IAUX0r1, Neg:=x12FrontEnd.MuxConfig.negConst.Neg_ADC2r1)
        Private Shared muxEDPos As _
            New x12FrontEnd.MuxConfig(P1:=x12FrontEnd.MuxConfig.p1Const.P1_ELGA1, N1:=x12FrontEnd.MuxConfig.n1Const.N1_ELGA1)
        Private Shared muxED2pt As _
            New x12FrontEnd.MuxConfig(Pos:=x12FrontEnd.MuxConfig.posConst.Pos_ADC1r0, Neg:=x12FrontEnd.MuxConfig.negConst.Neg_ADC2r1)
        Private Shared muxEDI As _
            New x12FrontEnd.MuxConfig(P0:=x12FrontEnd.MuxConfig.p0Const.P0_IAUX1r1, Neg:=x12FrontEnd.MuxConfig.negConst.Neg_ADC2r1)

        Public Overrides ReadOnly Property Src() As iSource
            Get
                Return bSource
            End Get
        End Property
        Public Sub New()
            ' The class addresses two sub-channels, indices 0 and 1, in Bias and ChannelEnable.
            MyBase.New(2)
        End Sub
        Private _SensePair As eSns
        <UserAPI(isStrictLimit:=True, LimitsVals:={iVpos, iI, 2}, LimitsDisp:={"Vpos", "V2pt", "I"})> _
        Public Overridable Property SensePair() As Integer
            Get
                Return _SensePair
            End Get
            Set(ByVal value As Integer)
                _SensePair = CType(value, eSns)
                ' For example, SubType elgd (1) with value 2 selects muxEDI. A value outside 0 to
                ' 2 throws on the array index before the mux changes, but only after _SensePair
                ' has already been stored.
                bSource.FE.MuxSelect = SensePairLUT(SubType, value)
            End Set
        End Property
        ''' <summary>
        ''' The default 4 displays as "100mA" in the UserAPI list.
        ''' </summary>
        Protected _BiasRange As Short = 4
        <UserAPI(isStrictLimit:=True, LimitsVals:={1, 2, 3, 4, 0}, LimitsDisp:={"10mA", "20mA", "50mA", "100mA", "5000mV"})> _
        Public Property BiasRange() As Short
            Get
                Return _BiasRange
            End Get
            Set(ByVal value As Short)
                bSource.BiasRange = value
                ' Reads the range back from the source, so the stored value reflects what bSource
                ' kept, which can differ from the value requested.
                _BiasRange = bSource.BiasRange
            End Set
        End Property

        <UserAPI(EmptyByDefault:=True, isStrictLimit:=False, LimitsDisp:={"-1000,1000"}, SubChannels:=1)> _
        Default Public Overloads Overrides Property Bias(ByVal chan As Short) As Double
            Get
                ' Reads are per sub-channel, but the setter ignores chan and writes the same value
                ' to both 0 and 1.
                Return _Bias(chan)
            End Get
            Set(ByVal value As Double)
                MyBase.Bias(0) = value
                MyBase.Bias(1) = value
            End Set
        End Property

        <UserAPI(isStrictLimit:=True, LimitsVals:={0, 1, 2, 3}, LimitsDisp:={"off", "read", "write", "ReadWrite"})> _
        Public Property RWMode() As Integer
            Get
                ' Not cached locally; the mode always comes from the source's DynamicBEControl.
                Return bSource.DynamicBEControl
            End Get
            Set(ByVal value As Integer)
                bSource.DynamicBEControl = value
            End Set
        End Property
        ''' <summary>
        ''' Supplies the default for an omitted Bias from SysParams according to SubType; any other
        ''' property name yields "".
        ''' </summary>
        Public Overridable Function LookupOmmitedValue(propname As String, propidx As Integer) As String Implements iOmmitedPropLookup.LookupOmmitedValue
            Dim ret As String = ""
            Select Case propname
                Case "Bias"
                    If SubType = eSubTypes.aux Then
                        ret = SysParams.AuxBiasCurrent
                    Else
                        ret = SysParams.ELGDBias
                    End If
            End Select
            Return ret
        End Function
        Private _ChannelEnable As Integer = 0

        Public Property ChannelEnable() As Integer
            Get
                Return _ChannelEnable
            End Get
            Set(ByVal value As Integer)
                _ChannelEnable = value
                'HDW channel and bit mask are the same thing!
                bSource.Hdw(0).Disable = ((value And 1) = 0)
                bSource.Hdw(1).Disable = ((value And 2) = 0)
            End Set
        End Property
        Public Overrides Function IsVoltageBias(ByVal Bias As Single, Optional ByRef skipBiasSet As Boolean = False) As Boolean
            Return False
        End Function

        Public Overrides Function SelectMe() As MeasChannel
            ' Self-assignment reruns the (possibly overridden) setter, so the front end's
            ' MuxSelect is reapplied from this channel's stored choice before the base selection
            ' runs.
            SensePair = SensePair
            Return MyBase.SelectMe()
        End Function
        Public Overrides Sub UndoModifications(dAPIs As Dictionary(Of String, DiscoveredAPI))
            ' Restores defaults with the reset routine for the current SubType; dAPIs is not
            ' consulted.
            If SubType = eSubTypes.aux Then
                x12HGA.sysResetAux(SysParams)
            Else
                x12HGA.sysResetELGD(SysParams)
            End If
        End Sub
        Public Function ValidateBias(ByVal newb As Double, ByVal label As String, Optional rng As Short = -1) As Boolean
            ' The default of -1 means "use the current BiasRange".
            If rng < 0 Then
                rng = BiasRange
            End If
            ' Bounds are symmetric around zero from Hdw(0)'s range maximum; a maximum of 100 gives
            ' {-100, 100}. A non-numeric maximum makes Double.Parse throw.
            Dim hi As Double = Double.Parse(bSource.Hdw(0).MaxInRange(rng))
            Dim bounds() As Double = {-hi, hi}
            Return ValidateItem(newb, label, bounds)
        End Function
    End Class
    ''' <summary>
    ''' ELG variant of auxChannel that picks its mux wiring by the selected ELG output instead of
    ''' SubType.
    ''' </summary>
    Public Class elgChannel
        Inherits auxChannel
        ''' <summary>
        ''' This private table is separate from the base one. Rows are indexed by OutMux, so None
        ''' (0) and ELGA (1) share the same wiring, and the current column is muxEI in every row.
        ''' </summary>
        Private SensePairLUT(,) As x12FrontEnd.MuxConfig = {{muxEAPos, muxEA2pt, muxEI},
        {muxEAPos, muxEA2pt, muxEI},
        {muxEBPos, muxEB2pt, muxEI},
        {muxECPos, muxEC2pt, muxEI}}
        Private _outMux As Integer

        Private Shared muxEAPos As _
            New x12FrontEnd.MuxConfig(Pos:=x12FrontEnd.MuxConfig.posConst.Pos_ELGA0, Neg:=x12FrontEnd.MuxConfig.negConst.Neg_ELGA1)
        Private Shared muxEA2pt As _
            New x12FrontEnd.MuxConfig(Pos:=x12FrontEnd.MuxConfig.posConst.Pos_ELGA2, Neg:=x12FrontEnd.MuxConfig.negConst.Neg_ADC2r1)
        Private Shared muxEI As _
            New x12FrontEnd.MuxConfig(P0:=x12FrontEnd.MuxConfig.p0Const.P0_ELGIout0, Neg:=x12FrontEnd.MuxConfig.negConst.Neg_ADC2r1)
        Private Shared muxEBPos As _
            New x12FrontEnd.MuxConfig(Pos:=x12FrontEnd.MuxConfig.posConst.Pos_ELGB1, Neg:=x12FrontEnd.MuxConfig.negConst.Neg_ELGC0)
        Private Shared muxEB2pt As _
            New x12FrontEnd.MuxConfig(Pos:=x12FrontEnd.MuxConfig.posConst.Pos_ELGB2, Neg:=x12FrontEnd.MuxConfig.negConst.Neg_ADC2r1)
        Private Shared muxECPos As _
            New x12FrontEnd.MuxConfig(Pos:=x12FrontEnd.MuxConfig.posConst.Pos_ELGC0, Neg:=x12FrontEnd.MuxConfig.negConst.Neg_ELGC1)
        Private Shared muxEC2pt As _
            New x12FrontEnd.MuxConfig(P1:=x12FrontEnd.MuxConfig.p1Const.P1_ELGC2, Neg:=x12FrontEnd.MuxConfig.negConst.Neg_ADC2r1)

        <UserAPI(isStrictLimit:=True, LimitsVals:={0, 1, 2, 3}, LimitsDisp:={"None", "ELGA", "ELGB", "ELGC"})>
        Public Overridable Property OutMux() As Integer
            Get
                Return _outMux
            End Get
            Set(ByVal value As Integer)
                ' The value is stored even without a front end, so a later SensePair set still
                ' indexes the right LUT row.
                _outMux = value
                If bSource.FE IsNot Nothing Then
                    ' The row index is myDTNum halved by the shift, for example 5 >> 1 = 2. Both
                    ' hardware sub-channels receive the same output selection.
                    bSource.FE.ELGout(bSource.Hdw(0).myDTNum >> 1, bSource.Hdw(0).Channel) = CType(value, x12FrontEnd.eELGOut)
                    bSource.FE.ELGout(bSource.Hdw(1).myDTNum >> 1, bSource.Hdw(1).Channel) = CType(value, x12FrontEnd.eELGOut)
                End If
            End Set
        End Property

        ''' <summary>
        ''' A separate field is needed because the base field is private. The override keeps the
        ''' base getter from being used on this class.
        ''' </summary>
        Private _SensePair As eSns
        <UserAPI(isStrictLimit:=True, LimitsVals:={iVpos, iI, 2}, LimitsDisp:={"Vpos", "V2pt", "I"})>
        Public Overrides Property SensePair() As Integer
            Get
                Return _SensePair
            End Get
            Set(ByVal value As Integer)
                _SensePair = CType(value, eSns)
                ' For example, OutMux 2 (ELGB) with value 0 selects muxEBPos. Unlike OutMux, this
                ' setter does not check FE for Nothing.
                bSource.FE.MuxSelect = SensePairLUT(_outMux, value)
            End Set
        End Property
        Public Overrides Sub UndoModifications(dAPIs As Dictionary(Of String, DiscoveredAPI))
            ' Always resets the ELGA settings, whatever SubType holds.
            x12HGA.sysResetELGA(SysParams)
        End Sub
        Public Overrides Function LookupOmmitedValue(propname As String, propidx As Integer) As String
            Dim ret As String = ""
            Select Case propname
                Case "Bias"
                    ' The omitted Bias default is the shield voltage rather than an aux or ELGD
                    ' bias.
                    ret = SysParams.ShieldVolt
            End Select
            Return ret
        End Function
    End Class

    Public Class PreampIC
        Inherits clsPreampControl
        Public Pr As x12core.x12Preamp
        Public Shared sharedid As String = "PRx12Tester"

        Public Sub New()
            ' The interface starts with no writer; PreampSelect supplies it.
            MyBase.InterfaceObj = New x12PreampIOInterf
        End Sub
        Public Overrides Sub PowerDown()
            ' PowerDown, PowerUp, SetRegister and ReadRegImgNET skip work while Pr is Nothing, but
            ' GetRegister and the write-current properties require Pr to be set.
            If Pr IsNot Nothing Then
                Pr.PowerDown()
            End If
        End Sub
        Public Overrides Sub PowerUp()
            If Pr IsNot Nothing Then
                Pr.PowerUp()
            End If
        End Sub
        Public Overrides Sub SetRegister(addr As Short, v As Short)
            If Pr IsNot Nothing Then
                Pr.wrIO.SetRegister(addr, v)
            End If
        End Sub
        Public Overrides Function GetRegister(addr As Short) As Short
            Return Pr.wrIO.GetRegister(addr)
        End Function
        Public Overrides Sub ReadRegImgNET(ByRef dt As System.Data.DataTable)
            ' The caller's reference is replaced with a fresh two-column table. If no preamp is
            ' selected, it comes back empty but with its columns in place.
            dt = New System.Data.DataTable
            dt.Columns.Add("Address", GetType(String))
            dt.Columns.Add("Data", GetType(String))
            If Pr IsNot Nothing Then
                Pr.wrIO.ReadRegImgNET(dt)
            End If
        End Sub
        Public Overrides Property WriteCurrent() As Double
            Get
                Return Pr.WriteCurrent
            End Get
            Set(ByVal value As Double)
                Pr.WriteCurrent = value
            End Set
        End Property
        ''' <summary>
        ''' The max, min and resolution setters discard their values, so these limits come only from
        ''' the preamp.
        ''' </summary>
        Public Overrides Property WriteCurrentMax() As Double
            Get
                Return Pr.WriteCurrentMax
            End Get
            Set(ByVal value As Double)
            End Set
        End Property
        Public Overrides Property WriteCurrentMin() As Double
            Get
                Return Pr.WriteCurrentMin
            End Get
            Set(ByVal value As Double)
            End Set
        End Property
        Public Overrides Property WriteCurrentRes() As Double
            Get
                Return Pr.WriteCurrentRes
            End Get
            Set(ByVal value As Double)
            End Set
        End Property

        Public Property PreampSelect() As x12core.x12Preamp
            Get
                Return Pr
            End Get
            Set(ByVal value As x12core.x12Preamp)
                Pr = value
                ' Keeps the interface object and Pr on the same writer IO. Assigning Nothing
                ' throws here after Pr has already been cleared.
                CType(InterfaceObj, x12PreampIOInterf).wrio = Pr.wrIO
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Forwards each register operation to wrio, which must be assigned first, normally through
    ''' PreampIC.PreampSelect.
    ''' </summary>
    Public Class x12PreampIOInterf
        Implements PreampBaseNET.iPreampIO
        Public wrio As x12core.x12writerIO
        Public Function GetRegister(LastOpAddr As Short) As Short Implements PreampBaseNET.iPreampIO.GetRegister
            Return wrio.GetRegister(LastOpAddr)
        End Function
        Public Sub ReadRegImgNET(ByRef prr As System.Data.DataTable) Implements PreampBaseNET.iPreampIO.ReadRegImgNET
            wrio.ReadRegImgNET(prr)
        End Sub
        ''' <summary>
        ''' Has no effect, so only ReadRegImgNET returns a register image.
        ''' </summary>
        Public Sub ReadRegImg(ByRef prr As Object) Implements PreampBaseNET.iPreampIO.ReadRegImg
        End Sub
        Public Sub SetRegister(addr As Short, v As Short) Implements PreampBaseNET.iPreampIO.SetRegister
            wrio.SetRegister(addr, v)
        End Sub
        Public Sub SetRegBits(Addr As Short, mask As Short, value As Short) Implements PreampBaseNET.iPreampIO.SetRegBits
            wrio.SetRegBits(Addr, mask, value)
        End Sub
        Public Function GetRegBits(addr As Short, mask As Short) As Short Implements PreampBaseNET.iPreampIO.GetRegBits
            Return wrio.GetRegBits(addr, mask)
        End Function
    End Class
End Namespace

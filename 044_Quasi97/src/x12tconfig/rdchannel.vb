' Represents the reader measurement channel as a pair of bias sources (subchannels 0 and 1) that
' are driven together, and maps its user-facing settings onto that hardware. Bias, range,
' read/write mode and the enable mask are written to both halves of bSource, while most reads come
' from half 0. The chosen sense pair becomes a front-end mux setting through a table indexed by
' RDType and SensePair, and the AC read route comes from a second table indexed by RDType.
' FullConfigure and SelectMe both re-send the mux and the route, so the front end matches the
' stored settings whenever the channel is configured or selected.
Option Strict On
Imports System.Windows.Forms
Imports Q97Shared
Imports Quasi97.Q97Tools
Imports x12core
Imports x12core.x12main
Imports x12core.x12FrontEnd

Namespace x12tconfig
    Public Class rdChannel
        Inherits clsQuasiResChannel
        Implements iACChannel, iOmmitedPropLookup
        ''' <summary>
        ''' Rows follow RDType (0–2) and columns follow eSns (Vpos, Vneg, twoPt, Ipos), so SensePair
        ''' 2 with RDType 1 selects muxRB2pt. The Shared configs below are created before any
        ''' instance exists, so this instance initialiser sees them already filled.
        ''' </summary>
        Private SensePairLUT(,) As x12core.x12FrontEnd.MuxConfig = _
            {{muxRAVPos, muxRAVneg, muxRA2pt, muxRAIpos}, _
             {muxRBVPos, muxRBVneg, muxRB2pt, muxRBIpos}, _
             {muxRCVPos, muxRCVneg, muxRC2pt, muxRCIpos}}
        Public bSource As x12chPairBias
        ''' <summary>
        ''' Selects the row of SensePairLUT and the entry of ACRouteLUT, so only 0, 1 and 2 index
        ''' them.
        ''' </summary>
        Public RDType As Integer = 0
        Public Overrides ReadOnly Property Src() As iSource
            Get
                Return bSource
            End Get
        End Property
        Private _channelEnable As Integer = 0
        Public Property ChannelEnable() As Integer
            Get
                Return _channelEnable
            End Get
            Set(ByVal value As Integer)
                _channelEnable = value
                ' Bit 0 enables half 0 and bit 1 enables half 1: a value of 2 disables Hdw(0) and
                ' keeps Hdw(1) enabled, and 3 enables both.
                bSource.Hdw(0).Disable = ((value And 1) = 0)
                bSource.Hdw(1).Disable = ((value And 2) = 0)
            End Set
        End Property
        Public Sub New()
            MyBase.New(2)
        End Sub

        Private RR(1) As Double

        <UserAPI(isStrictLimit:=False, EmptyByDefault:=True, LimitsDisp:=New String() {"-1000,1000"}, SubChannels:=1, Expert:=False)> _
        Default Public Overrides Property Bias(ByVal chan As Short) As Double
            Get
                ' One bias is shared by both halves: any chan reads subchannel 0, and a write sets
                ' both subchannels to the same value.
                Return MyBase.Bias(0)
            End Get
            Set(ByVal value As Double)
                MyBase.Bias(0) = value
                MyBase.Bias(1) = value
            End Set
        End Property

        Public Property NominalACGain(ByVal ch As Short) As Single Implements iACChannel.NominalACGain
            Get
                ' Without a parent board the gain defaults to 1. Otherwise it is twice the head's
                ' AC gain times the read board's gain for this half's source number, so a head
                ' gain of 5 and a board gain of 10 give 100. The setter ignores its value.
                If bSource.Hdw(ch).Parent Is Nothing Then Return 1.0!
                Dim p As ix12Board = CType(bSource.Hdw(ch).Parent, ix12Board)
                Dim mybhead As x12main = CType(p.Parent, x12main)
                Return CType(2 * mybhead.ACGain * bSource.rdBrd.ACGain(bSource.Hdw(ch).mybsrcNum), Single)
            End Get
            Set(ByVal value As Single)
                ' NotImplemented
            End Set
        End Property
        Public Sub UpdateDUTParams(ByVal ch As Short, ByVal R As Double)
            ' Stores a resistance per subchannel, so ch must be 0 or 1.
            RR(ch) = R
        End Sub

        Public Function LookupOmmitedValue(ByVal propname As String, ByVal propidx As Integer) As String Implements iOmmitedPropLookup.LookupOmmitedValue
            ' Supplies the system default, as text, for a property the user left empty. Any name
            ' other than these three returns an empty string.
            Select Case propname
                Case "Bias"
                    Return CType(SysParams.DefaultReadBiasCh1, String)
                Case "BiasRange"
                    Return CType(CInt(x12HGA.x12RangeByLegacyIDX(SysParams.ReadBiasMode)), String)
                Case "RWMode"
                    ' RWMode falls back to 3 (ReadWrite) when bias stays on in write mode, and
                    ' otherwise to 1 (read), matching the RWMode limit values.
                    If SysParams.BiasOnInWriteMode Then
                        Return CType(3, String)
                    Else
                        Return CType(1, String)
                    End If
            End Select
            Return ""
        End Function

        ''' <summary>
        ''' Indexed by RDType: 0 gives route 3, 1 gives route 2 and 2 gives route 1.
        ''' </summary>
        Private ACRouteLUT() As Integer = {3, 2, 1}

        Private Shared muxRAVPos As New x12core.x12FrontEnd.MuxConfig With {.Pos = x12FrontEnd.MuxConfig.posConst.Vpos, _
                                                    .Neg = x12FrontEnd.MuxConfig.negConst.V2A}
        Private Shared muxRAVneg As New x12core.x12FrontEnd.MuxConfig With {.Pos = x12FrontEnd.MuxConfig.posConst.V2A, _
                                                    .Neg = x12FrontEnd.MuxConfig.negConst.Vpos}
        Private Shared muxRA2pt As New x12core.x12FrontEnd.MuxConfig With {.P0 = x12FrontEnd.MuxConfig.p0Const.DutA, _
                                                    .Neg = x12FrontEnd.MuxConfig.negConst.DutB}
        Private Shared muxRAIpos As New x12core.x12FrontEnd.MuxConfig With {.P0 = x12FrontEnd.MuxConfig.p0Const.DUTF, _
                                                    .Neg = x12FrontEnd.MuxConfig.negConst.DUTE_WS}

        Private Shared muxRBVPos As New x12core.x12FrontEnd.MuxConfig With {.P1 = x12FrontEnd.MuxConfig.p1Const.Vpos, _
                                                    .N1 = x12FrontEnd.MuxConfig.n1Const.V2A}
        Private Shared muxRBVneg As New x12core.x12FrontEnd.MuxConfig With {.P1 = x12FrontEnd.MuxConfig.p1Const.V2A, _
                                                    .N1 = x12FrontEnd.MuxConfig.n1Const.Vpos}
        Private Shared muxRB2pt As New x12core.x12FrontEnd.MuxConfig With {.P0 = x12FrontEnd.MuxConfig.p0Const.DUTB, _
                                                    .Neg = x12FrontEnd.MuxConfig.negConst.DutA}
        Private Shared muxRBIpos As New x12core.x12FrontEnd.MuxConfig With {.P0 = x12FrontEnd.MuxConfig.p0Const.DUTE_WS, _
                                                    .Neg = x12FrontEnd.MuxConfig.negConst.DUTF}

        Private Shared muxRCVPos As New x12core.x12FrontEnd.MuxConfig With {.P1 = x12FrontEnd.MuxConfig.p1Const.DUTC, _
                                                    .N1 = x12FrontEnd.MuxConfig.n1Const.DUTD}
        Private Shared muxRCVneg As New x12core.x12FrontEnd.MuxConfig With {.P1 = x12FrontEnd.MuxConfig.p1Const.DUTD, _
                                                    .N1 = x12FrontEnd.MuxConfig.n1Const.DUTC}
        Private Shared muxRC2pt As New x12core.x12FrontEnd.MuxConfig With {.P0 = x12FrontEnd.MuxConfig.p0Const.DUTG, _
                                                    .Neg = x12FrontEnd.MuxConfig.negConst.DutA}
        Private Shared muxRCIpos As New x12core.x12FrontEnd.MuxConfig With {.P1 = x12FrontEnd.MuxConfig.p1Const.DUTC_WS, _
                                                    .Neg = x12FrontEnd.MuxConfig.negConst.DUTF}

        ''' <summary>
        ''' The member order gives the values 0–3 that SensePair accepts and that select the
        ''' SensePairLUT column.
        ''' </summary>
        Public Enum eSns
            Vpos
            Vneg
            twoPt
            Ipos
        End Enum

        Private _SensePair As eSns
        <UserAPI(isStrictLimit:=True, LimitsDisp:=New String() {"Vpos", "Vneg", "V2pt", "I"}, LimitsVals:=New Integer() {0, 1, 2, 3}, Expert:=False)> _
        Public Property SensePair() As Integer
            Get
                Return _SensePair
            End Get
            Set(ByVal value As Integer)
                ' A value outside 0–3, or an RDType outside 0–2, raises an index error on the next
                ' line, after _SensePair has already changed.
                _SensePair = CType(value, eSns)
                bSource.FE.MuxSelect = SensePairLUT(RDType, value)
            End Set
        End Property

        Protected _BiasRange As Short = CShort(x12BiasSource.ERange.mA20_ByPass)

        <UserAPI(isStrictLimit:=True, EmptyByDefault:=True, LimitsDisp:=New String() {"2mA", "4mA", "10mA", "20mA", "5000mV"}, LimitsVals:=New Integer() {1, 2, 3, 4, 0}, Expert:=False)> _
        Public Property BiasRange() As Short
            Get
                Return _BiasRange
            End Get
            Set(ByVal value As Short)
                ' Both halves take the same range, and only the 5000 mV bypass range puts them in
                ' voltage mode.
                bSource.Hdw(0).BiasRange = CType(value, x12BiasSource.ERange)
                bSource.Hdw(1).BiasRange = CType(value, x12BiasSource.ERange)
                If value = x12BiasSource.ERange.mV5000_ByPass Then
                    bSource.Hdw(0).ReaderVoltMode = True
                    bSource.Hdw(1).ReaderVoltMode = True
                Else
                    bSource.Hdw(0).ReaderVoltMode = False
                    bSource.Hdw(1).ReaderVoltMode = False
                End If
                ' The cached value is read back from Hdw(0) after the write rather than copied
                ' from the argument.
                _BiasRange = CType(bSource.Hdw(0).BiasRange, Short)
            End Set
        End Property
        Public Overrides Sub FullConfigure(ByVal dAPIs As Dictionary(Of String, DiscoveredAPI))
            ' Both levels are zeroed before the range and mode change. The stored settings are
            ' then applied with Bias last, so the level is set under the range that decides its
            ' unit. A missing key in dAPIs throws.
            Src.Level(0) = 0
            Src.Level(1) = 0
            dAPIs("BiasRange").ApplyValue()
            dAPIs("SensePair").ApplyValue()
            dAPIs("RWMode").ApplyValue()
            dAPIs("Bias").ApplyValue()
            ' Two DT numbers share one AC route entry: myDTNum 4 and 5 both address route 2.
            bSource.FE.ACRoutes(bSource.Hdw(0).myDTNum >> 1).RDACRoute = CType(ACRouteLUT(RDType), x12core.x12FrontEnd.ACRoute.eReadRoute)

        End Sub
        Public Overrides Function SelectMe() As MeasChannel
            CurHdw.PrWrRdMode = PrWrModes.prmRead
            ' Assigning the property to itself re-sends the table's mux setting to the front end,
            ' which restores this channel's sense path when it is selected.
            SensePair = SensePair
            bSource.FE.ACRoutes(bSource.Hdw(0).myDTNum >> 1).RDACRoute = CType(ACRouteLUT(RDType), x12core.x12FrontEnd.ACRoute.eReadRoute)
            Return MyBase.SelectMe()
        End Function
        <UserAPI(isStrictLimit:=True, EmptyByDefault:=True, LimitsDisp:=New String() {"off", "read", "write", "ReadWrite"}, LimitsVals:=New Integer() {0, 1, 2, 3}, Expert:=False)> _
        Public Property RWMode() As Integer
            Get
                ' Read back from half 0, since the setter keeps both halves equal.
                Return CInt(bSource.Hdw(0).DynamicBEControl)
            End Get
            Set(ByVal value As Integer)
                bSource.Hdw(0).DynamicBEControl = CType(value, x12BiasSource.DynBE)
                bSource.Hdw(1).DynamicBEControl = CType(value, x12BiasSource.DynBE)
            End Set
        End Property

        Public Overrides Function IsVoltageBias(ByVal Bias As Single, Optional ByRef skipBiasSet As Boolean = False) As Boolean
            ' In the 5000 mV bypass range this reports false. Otherwise a magnitude above 20
            ' counts as voltage bias, so 25 or -25 give true and 20 gives false.
            If bSource.Hdw(0).BiasRange = x12BiasSource.ERange.mV5000_ByPass Then Return False

            If Math.Abs(Bias) > 20 Then Return True

            Return False
        End Function
    End Class
End Namespace

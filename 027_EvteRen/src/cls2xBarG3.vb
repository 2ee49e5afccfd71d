' Defines the channel types that cls2xBarG3 exposes, each a nested class deriving from
' i2xBarDCChannel and tailored to one signal path: ELG, auxiliary, write, and DC and integrated
' read. Each channel holds a back-reference, Ptr2xBar, to its owning cls2xBarG3 and drives the
' board through it: AuxBias, MuxAddr, SafeSwitch, CurPreamp, objPG and QSTBrd. Values set through
' BiasOnChannel are cached per subchannel in _Bias, and ReadResistance divides a fresh ReadVoltage
' by that cache. The two-argument constructor must be used for any member that touches Ptr2xBar,
' since the one-argument form never assigns it.
Imports System.Drawing
Imports EvteRen.cCard
Imports EvteRen.clsICP
Imports EvteRen.clsR15X
Imports EvteRen.clsR16XCS

<System.Runtime.InteropServices.ComVisible(False)> _
    Partial Public Class cls2xBarG3
        Inherits clsUIDTCard
        Implements EvteRen.iSerialCom, EvteRen.iStartStop


#Region "Base class for all channels "

        ''' <summary>
        ''' ELG channel whose bias and sense setup stay local: no member here writes to the board
        ''' except through SelectVRange.
        ''' </summary>
        Public Class clsELGChan
            Inherits i2xBarDCChannel

            ''' <summary>
            ''' Binds the channel to its owning card so overridden members can reach the hardware
            ''' through Ptr2xBar.
            ''' </summary>
            Public Sub New(ByVal CHNAme As String, ByVal p2xBar As cls2xBarG3)
                MyBase.New(CHNAme)
                Ptr2xBar = p2xBar

            End Sub
            ''' <summary>
            ''' Leaves Ptr2xBar unassigned.
            ''' </summary>
            Public Sub New(ByVal CHNAme As String)
                MyBase.New(CHNAme)
            End Sub

            ''' <summary>
            ''' Only caches the value per subchannel, with no hardware write, so the getter returns
            ''' exactly what was last set.
            ''' </summary>
            Public Overrides Property BiasOnChannel(ByVal SubChan As Short) As Single

                Set(ByVal value As Single)
                    _Bias(SubChan) = value
                End Set
                Get
                    Return _Bias(SubChan)

                End Get
            End Property
            ''' <summary>
            ''' TwoPt is ignored here, so two-point and four-point sensing select the same mux
            ''' setting.
            ''' </summary>
            Public Overrides Sub ConfigForSense(ByVal VRange As Single,
                                                ByVal TwoPt As Short)
                SelectVRange(VRange)
            End Sub

            Enum EGOut
                A = 0
                B = 1
                IR0 = 2
            End Enum
            ''' <summary>
            ''' Defaults to output A.
            ''' </summary>
            Public Property ELGSelector As EGOut = EGOut.A


            Public Overrides Property EnableOutput(Optional ByVal bRangeIDX As Short = -1) As Boolean
                Get
                    ' Reports the cached flag only.
                    Return _EnableOutput
                End Get
                Set(ByVal value As Boolean)
                End Set
            End Property

        End Class

        ''' <summary>
        ''' Auxiliary channel driven by the card's DAC channels starting at dfh0.
        ''' </summary>
        Public Class clsAuxChan
            Inherits i2xBarDCChannel
            Public Sub New(ByVal CHNAme As String)
                MyBase.New(CHNAme)
            End Sub

            Public Sub New(ByVal CHNAme As String, ByVal p2xBar As cls2xBarG3)
                MyBase.New(CHNAme)
                Ptr2xBar = p2xBar
            End Sub
            Public Overrides Property BiasOnChannel(ByVal SubChan As Short) As Single
                Get
                    Return _Bias(SubChan)
                End Get

                Set(ByVal value As Single)
                    ' Subchannels map to consecutive DAC channels, so SubChan 1 writes dfh0 + 1.
                    Ptr2xBar.AuxBias(eDACCHAN.dfh0 + SubChan) = value
                    ' Caches the value AuxBias reports back after the write rather than the
                    ' requested value, so the getter reflects what the card holds.
                    _Bias(SubChan) = Ptr2xBar.AuxBias(eDACCHAN.dfh0 + SubChan)
                End Set
            End Property


            Public Overrides Sub ConfigForSense(ByVal VRange As Single, _
                                                  ByVal TwoPt As Short)
                ' A Short is treated as True when nonzero: TwoPt 1 selects mux 252, TwoPt 0
                ' selects 153.
                If (TwoPt) Then
                    Ptr2xBar.MuxAddr = 252
                Else
                    Ptr2xBar.MuxAddr = 153
                End If
                SelectVRange(VRange)
            End Sub

            Public Overrides Property EnableOutput(Optional ByVal bRangeIDX As Short = -1) As Boolean
                Get
                    Return _EnableOutput
                End Get
                Set(ByVal value As Boolean)

                    _EnableOutput = value

                    ' Routes H0 to the analog input mux before switching, so later reads see this
                    ' channel.
                    Ptr2xBar.AuxBiasOnInReadMode(eDACCHAN.dfh0) = True ' Connect H0 to the Analog Input mux when Reading this channel
                    ' -1 means the caller gave no range, so the card's current AuxBiasMode for
                    ' dfh0 is reused.
                    If (bRangeIDX = -1) Then
                        bRangeIDX = Ptr2xBar.AuxBiasMode(eDACCHAN.dfh0)
                    End If

                    ' Connects DAC dfh0 to ELG pin A in the chosen range; this runs on every
                    ' assignment, including False, and only the cached flag differs.
                    Ptr2xBar.SafeSwitch(eDACCHAN.dfh0, eELGPins.ELGA, bRangeIDX, 0, 0, True)
                End Set
            End Property

            Public Overrides Function ReadResistance(ByVal numAvg As UShort, ByVal subChan As Byte) As Double
                ' Uses the cached bias, e.g. 0.5 read with bias 5 gives 0.1; a zero bias yields
                ' Infinity or NaN under Double division.
                Return ReadVoltage(numAvg, subChan) / _Bias(subChan)
            End Function

            Public Overrides Function ReadVoltage(ByVal numAvg As UShort, ByVal subChan As Byte) As Double
                Return Ptr2xBar.ReadVolt(subChan, numAvg, 2)
            End Function

        End Class
        ''' <summary>
        ''' Write channel whose bias is the current-preamp write current and whose output state
        ''' lives in the pattern generator's write/read mode.
        ''' </summary>
        Public Class clsWriteChannel
            Inherits i2xBarDCChannel


            Public Sub New(ByVal CHNAme As String)
                MyBase.New(CHNAme)
            End Sub


            Public Sub New(ByVal CHNAme As String, ByVal p2xBar As cls2xBarG3)
                MyBase.New(CHNAme)
                Ptr2xBar = p2xBar
            End Sub


            Public Overrides Property BiasOnChannel(ByVal sc As Short) As Single
                Get
                    Return _Bias(sc)
                End Get
                Set(ByVal value As Single)
                    ' The preamp has one write current, so every subchannel index sets the same
                    ' hardware value; sc only selects the cache slot.
                    Ptr2xBar.CurPreamp.WriteCurrent = value
                    _Bias(sc) = value
                End Set
            End Property
            Public Overrides ReadOnly Property BiasRanges As String()
                Get
                    Dim BiasRng(0) As String
                    ' Exposes a single range label, e.g. WriteCurrentMax 40 gives "40mA".
                    BiasRng(0) = Ptr2xBar.CurPreamp.WriteCurrentMax.ToString + "mA"
                    Return BiasRng
                End Get
            End Property
            Public Overrides Sub ConfigForSense(ByVal VRange As Single, _
                                                   ByVal TwoPt As Short)
                SelectVRange(VRange)
            End Sub

            Public Overrides Property EnableOutput(Optional ByVal bRange As Short = -1) As Boolean
                Get
                    ' Enabled exactly when PrWrRdMode is 0; the setter writes 0 for True and 1 for
                    ' False.
                    Return (Ptr2xBar.objPG.PrWrRdMode = 0)

                End Get
                Set(ByVal value As Boolean)
                    If (value) Then
                        Ptr2xBar.objPG.PrWrRdMode = 0
                    Else
                        Ptr2xBar.objPG.PrWrRdMode = 1
                    End If
                End Set
            End Property
            'The range that is used to define the max bias that can be applied without exceeding 1V in a 50 Ohm load. 

            Public Overrides ReadOnly Property MaxBias(ByVal brIDx As Short) As Single
                Get

                    ' Same limit for every range index, since brIDx is not used.
                    Return Ptr2xBar.CurPreamp.WriteCurrentMax
                End Get
            End Property
            Public Overrides Function ReadResistance(ByVal numAvg As UShort, ByVal subChan As Byte) As Double
                Return ReadVoltage(numAvg, subChan) / _Bias(subChan)
            End Function

            Public Overrides Function ReadVoltage(ByVal numAvg As UShort, ByVal subChan As Byte) As Double
                ' Raw low-gain reading with no gain correction.
                Return Ptr2xBar.QSTBrd.ReadVoltLowGain(subChan, numAvg)
            End Function
        End Class
        ''' <summary>
        ''' DC read channel biased through the DAC channels from elg2, with readings corrected by
        ''' the card's DC gain.
        ''' </summary>
        Public Class clsReadChannelDC
            Inherits i2xBarDCChannel

            Public Sub New(ByVal CHNAme As String)
                MyBase.New(CHNAme)
            End Sub

            Public Sub New(ByVal CHNAme As String, ByVal p2xBar As cls2xBarG3)
                MyBase.New(CHNAme)
                Ptr2xBar = p2xBar

            End Sub
            Public Overrides Property BiasOnChannel(ByVal sc As Short) As Single
                Get
                    Return _Bias(sc)
                End Get
                Set(ByVal value As Single)
                    ' Requests at or above the absolute elg0 current-mode maximum are dropped,
                    ' leaving both the hardware and the cache unchanged; a negative request always
                    ' passes this check because it is compared with an absolute value.
                    If (value) < Math.Abs(Ptr2xBar.AuxBiasMaxVal(eDACCHAN.elg0, EAuxMode.current)) Then
                        Ptr2xBar.AuxBias(eDACCHAN.elg2 + sc) = value
                        _Bias(sc) = Ptr2xBar.AuxBias(eDACCHAN.elg2 + sc)
                        Return
                    End If
                End Set
            End Property

            ' The range that is used to define the max bias that can be applied without exceeding 1V in a 50 Ohm load.
            Public Overrides ReadOnly Property MaxBias(ByVal brIDx As Short) As Single
                Get
                    ' Indexed by range: brIDx 3 gives 5, and an index outside 0 to 4 throws
                    ' IndexOutOfRangeException.
                    Dim CMax = New Integer() {20, 50, 20, 5, 2}

                    Return CMax(brIDx)
                End Get
            End Property
            Public Overrides ReadOnly Property BiasRanges As String()
                Get
                    ' Four labels, one per selectable bias range.
                    Return New String(3) {"50", "20", "5", "2"}
                End Get
            End Property
            Public Overrides Function ReadResistance(ByVal numAvg As UShort, ByVal subChan As Byte) As Double
                Return ReadVoltage(numAvg, subChan) / _Bias(subChan)
            End Function

            Public Overrides Function ReadVoltage(ByVal numAvg As UShort, ByVal subChan As Byte) As Double
                ' Divides by the channel's DC gain, e.g. a raw 0.2 with gain 10 gives 0.02.
                Return Ptr2xBar.QSTBrd.ReadVoltLowGain(subChan, numAvg) / Ptr2xBar.DCGain(subChan, 0, -1)
            End Function

            Public Overrides Sub ConfigForSense(ByVal VRange As Single, _
                                                 ByVal TwoPt As Short)
                If (TwoPt) Then
                    Ptr2xBar.MuxAddr = 247
                Else
                    ' Slider type 0 selects rddown and 1 selects rdup; any other type leaves
                    ' MuxAddr as it was.
                    Select Case Ptr2xBar.SliderType
                        Case 0
                            Ptr2xBar.MuxAddr = MUXCOMBO.rddown
                        Case 1
                            Ptr2xBar.MuxAddr = MUXCOMBO.rdup
                        Case Else
                    End Select
                End If
                SelectVRange(VRange)
            End Sub

            Public Overrides Property EnableOutput(Optional ByVal bRangeIDX As Short = -1) As Boolean
                Get
                    Return _EnableOutput
                End Get
                Set(ByVal value As Boolean)
                    _EnableOutput = value
                    Ptr2xBar.AuxBiasOnInReadMode(eDACCHAN.elg0) = True  ' Connect H0 to the Analog Input mux when Reading this channel
                    If (bRangeIDX = -1) Then
                        bRangeIDX = Ptr2xBar.AuxBiasMode(eDACCHAN.elg0)
                    End If
                    ' Connects DAC elg0 to the RD pin in the chosen range, after the input mux
                    ' link above is set.
                    Ptr2xBar.SafeSwitch(eDACCHAN.elg0, eELGPins.RD, bRangeIDX, 0, 0, True)

                End Set
            End Property

        End Class

        ''' <summary>
        ''' Integrated read channel sharing the DC channel's mux and range tables but caching bias
        ''' without any hardware write.
        ''' </summary>
        Public Class clsReadChannelInt
            Inherits i2xBarDCChannel

            Public Sub New(ByVal CHNAme As String)
                MyBase.New(CHNAme)

            End Sub


            Public Sub New(ByVal CHNAme As String, ByVal p2xBar As cls2xBarG3)
                MyBase.New(CHNAme)
                Ptr2xBar = p2xBar


            End Sub

            Public Overrides Property BiasOnChannel(ByVal sc As Short) As Single
                Get
                    Return _Bias(sc)
                End Get
                Set(ByVal value As Single)
                    ' Cache only; no DAC is written for this channel.
                    _Bias(sc) = value
                End Set
            End Property

            ' The range that is used to define the max bias that can be applied without exceeding 1V in a 50 Ohm load.
            Public Overrides ReadOnly Property MaxBias(ByVal brIDx As Short) As Single
                Get
                    Dim CMax() As Integer = New Integer() {20, 50, 20, 5, 2}

                    Return CMax(brIDx)
                End Get
            End Property
            Public Overrides ReadOnly Property BiasRanges As String()
                Get
                    Return New String(3) {"50", "20", "5", "2"}
                End Get
            End Property


            Public Overrides Function ReadResistance(ByVal numAvg As UShort, ByVal subChan As Byte) As Double
                Return ReadVoltage(numAvg, subChan) / _Bias(subChan)
            End Function

            Public Overrides Function ReadVoltage(ByVal numAvg As UShort, ByVal subChan As Byte) As Double
                ' Unlike the DC read channel, no division by DCGain is applied.
                Return Ptr2xBar.QSTBrd.ReadVoltLowGain(subChan, numAvg)

            End Function

            Public Overrides Sub ConfigForSense(ByVal VRange As Single, _
                                                  ByVal TwoPt As Short)
                ' SelectVRange runs both before and after the mux change, so the range is set on
                ' each side of the MuxAddr write.
                SelectVRange(VRange)
                If (TwoPt) Then
                    Ptr2xBar.MuxAddr = 247
                Else
                    Select Case Ptr2xBar.SliderType
                        Case 0
                            Ptr2xBar.MuxAddr = MUXCOMBO.rddown
                        Case 1
                            Ptr2xBar.MuxAddr = MUXCOMBO.rdup
                        Case Else
                    End Select
                End If
                SelectVRange(VRange)

            End Sub

            Public Overrides Property EnableOutput(Optional ByVal bRangeIDX As Short = -1) As Boolean
                Get
                    ' Reports the cached flag only.
                    Return _EnableOutput

                End Get
                Set(ByVal value As Boolean)

                End Set
            End Property

        End Class


#End Region
    End Class

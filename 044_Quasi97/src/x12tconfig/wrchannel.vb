' Represents the writer measurement channel over a pair of preamp write-current sources and
' measures writer resistance. Selecting it routes the current head's front-end mux for I/R sensing
' and puts the hardware in write mode. UndoModifications resets the write settings and returns to
' read mode. MeasureR briefly drives the calibrated write current with stop polarity 0, measures
' the voltage and converts it to resistance through the write board, then restores the previous
' current and polarity.
Option Strict On
Option Explicit On

Imports Q97Shared
Imports Quasi97.Q97Tools
Imports Quasi97.Quasi97.Q97
Imports x12core
Imports x12core.x12main
Imports x12core.x12FrontEnd

Namespace x12tconfig
    Public Class wrChannel
        Inherits clsQuasiResChannel
        Implements iOmmitedPropLookup
        Public bsource As x12wrPairBias
        Public Overrides ReadOnly Property Src() As iSource
            Get
                Return bsource
            End Get
        End Property
        Private _channelMask As Integer
        Public Sub New()
            MyBase.New(2)
        End Sub
        Public Property ChannelEnable() As Integer
            Get
                ' The mask is returned as it was last set, so each subchannel bit reads back.
                Return _channelMask
            End Get
            Set(ByVal value As Integer)

                ' Bit 0 clears Disable on subchannel 0 and bit 1 clears it on subchannel 1, so a
                ' mask of 1 enables only subchannel 0.
                bsource.Disable(0) = ((value And 1) = 0)
                bsource.Disable(1) = ((value And 2) = 0)
                _channelMask = value
            End Set
        End Property

        Public Function LookupOmmitedValue(ByVal propname As String, ByVal propidx As Integer) As String Implements iOmmitedPropLookup.LookupOmmitedValue
            Select Case propname
                Case "Bias"
                    ' Only Bias has a default, the system write current; any other name returns an
                    ' empty string.
                    Return CType(SysParams.DefaultWriteCurrent, String)
            End Select
            Return ""
        End Function
        Public Overrides Function SelectMe() As MeasChannel
            x12HGA.objx12.x6FE(x12HGA._curhead.side).MuxSelect = New x12core.x12FrontEnd.MuxConfig With {.Pos = x12FrontEnd.MuxConfig.posConst.I, _
                                                      .Neg = x12FrontEnd.MuxConfig.negConst.R}
            CurHdw.OscSwitch = False
            CurHdw.PrWrRdMode = PrWrModes.prmWrite
            Return MyBase.SelectMe()
        End Function
        Public Overrides Sub UndoModifications(ByVal dAPIs As Dictionary(Of String, DiscoveredAPI))
            x12HGA.sysResetWrite(SysParams)
            CurHdw.PrWrRdMode = PrWrModes.prmRead
        End Sub

        Public Overrides Function MeasureR(ByVal chan As Short, ByVal Avg As Short, Optional ByVal Bias As Double = 0) As Double
            Dim R As Double = 0.0
            ' Without hardware the result is 0 and nothing is changed.
            If HardwarePresent = False Then Return 0.0
            Try
                ' At least 10 samples are averaged, so an Avg of 4 becomes 10.
                If Avg < 10 Then Avg = 10

                ' read current bias
                ' set bias to wc
                ' read voltage
                ' calcualte
                ' reset bias
                Dim ob As Double = Src.Level(chan)
                Dim sgn As Integer = Synth.WriteStopPolarity
                Try
                    Synth.WriteStopPolarity = 0
                    Src.Level(chan) = bsource.wrDTC.CalibratedWC

                    ' The magnitude is used so that the sign of the measured voltage does not
                    ' affect R.
                    Dim v As Double = Math.Abs(TConfig.MeasureV(chan, Avg))

                    R = bsource.wrDTC.CalculateR(CInt(chan), v)
                Finally
                    ' This runs even when the measurement throws, so the previous level and stop
                    ' polarity are restored. The exception then reaches the outer handler, and 0
                    ' is returned.
                    Src.Level(chan) = ob
                    Synth.WriteStopPolarity = CShort(sgn)
                End Try
            Catch ex As Exception
                ExceptionHandler(ex)
            End Try
            Return R
        End Function
    End Class
End Namespace

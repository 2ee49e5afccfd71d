' Resistance measurement channel for the heater, bound to the clsHeaterBias source held in
' BiasSource. FullConfigure selects the channel, lets the base class configure it, then runs
' auto-calibration. MeasureR divides the heater bias by the hardware reading and takes off the
' stored offset. Only subchannel 0 is live: any higher index reads 0 and ignores writes.
Imports Q97Shared

Public Class clsHeaterChannel
    Inherits clsResChannelBase
    Implements iPreampChannel
    Private Const ErrModID As String = "clsHeaterChannel"
    Private Const SpecOffset As Single = 0.0

    Private pio As clsPreampIO
    <UserAPIParent()> Public BiasSource As clsHeaterBias

    Public Sub New(ByVal lpio As clsPreampIO)
        MyBase.New(1)
        pio = lpio
    End Sub

    Public Overrides Property Bias(ByVal ch As Short) As Double
        Get
            If ch > 0 Then Return 0
            Return MyBase.Bias(ch)
        End Get
        Set(ByVal value As Double)
            If ch > 0 Then Exit Property
            MyBase.Bias(ch) = value
        End Set
    End Property

    ''' <summary>
    ''' The result is Bias / reading − ResOffset, rounded to 8 decimals; a 1.0 bias and a 0.01
    ''' reading give 100 − offset. A zero reading returns 0 instead of dividing. Any exception is
    ''' passed to ExceptionHandler, and the method then returns whatever i held, normally 0.
    ''' </summary>
    Public Overrides Function MeasureR(ByVal chan As Short, ByVal Avg As Short, Optional ByVal Bias As Double = 0) As Double
        Dim i As Double = 0
        If chan > 0 Then Return 0
        Try
            ' At least 10 samples are averaged, whatever the caller asks for.
            If Avg < 10 Then Avg = 10
            ' A zero bias argument means the source's present level is used, in whichever unit the
            ' heater is set to.
            If Bias = 0 Then
                Bias = Me.Src.Level(chan)
            End If

            Dim tmp As Double = qst.QSTHardware.HReadLoGain(chan, Avg, Bias)
            If tmp = 0 Then
                Return 0
            Else
                i = Bias / tmp - ResOffset(chan)
                i = Math.Round(i, 8)
            End If
        Catch ex As Exception

            ExceptionHandler("Measure", ex, ErrModID)
        End Try
        Return i

    End Function

    Public Overrides Sub FullConfigure(ByVal dAPIs As System.Collections.Generic.Dictionary(Of String, DiscoveredAPI))
        ' SelectMe runs first so that the base configuration and auto-calibration act on this
        ' channel.
        Pr.CurChannel = SelectMe()
        MyBase.FullConfigure(dAPIs)
        DoAutoCal(0)
    End Sub
    Public Sub SelectDiagMux(ByVal abhvmode As Boolean) Implements iPreampChannel.SelectDiagMux
        If abhvmode = True Then
            ' Sets the field under &HFC00 in register 24 to 4 in diagnostic mode and to 0
            ' otherwise. The read and TA channels put 2 and 17 in the same field.
            pio.SetRegBits(24, BitConverter.ToInt16(BitConverter.GetBytes(&HFC00S), CShort(0)), 4)

        Else
            pio.SetRegBits(24, BitConverter.ToInt16(BitConverter.GetBytes(&HFC00S), CShort(0)), 0)
        End If

    End Sub
    Public Overrides ReadOnly Property Src() As iSource
        Get
            Return BiasSource
        End Get
    End Property

    Public Property ABHVGain As Single = 7.142857 Implements iPreampChannel.ABHVGain
    Public Overrides Property BiasUnit() As String
        Get
            ' The text follows the heater source's unit. The setter does nothing, so the unit can
            ' only be changed on BiasSource.
            Return IIf(BiasSource.BiasUnit = 0, "V", "mW")
        End Get
        Set(ByVal value As String)

        End Set
    End Property
    <UserAPI()> Public Overrides Property AutoCal As Boolean = False Implements iPreampChannel.AutoCal

    Public Overrides Sub DoAutoCal(ByVal ch As Short)
        If AutoCal Then
            CalcNewOffset(BiasSource, 10, 1)
        End If
    End Sub
End Class

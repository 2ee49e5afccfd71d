' Resistance measurement channel for the TA source held in BiasSource, shaped like the heater
' channel but with a millivolt bias. Before reading, MeasureR sets a field in register 3 and
' clears the fault register. Its Finally block sets the field back to 0 whether the read succeeds,
' returns early or throws. FullConfigure selects the channel, runs the base configuration, then
' runs optional auto-calibration.
Imports Q97Shared

Public Class clsTAChannel
    Inherits clsResChannelBase
    Implements iPreampChannel
    Private Const ErrModID As String = "clsTAChannel"
    Private Const SpecOffset As Single = 0.0

    Private pio As clsPreampIO
    <UserAPIParent()> Public BiasSource As clsTABias

    Public Overrides ReadOnly Property Src() As iSource
        Get
            Return BiasSource
        End Get
    End Property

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
    ''' Unlike the heater channel, this method does not check chan; it passes chan straight to the
    ''' source and the hardware read.
    ''' </summary>
    Public Overrides Function MeasureR(ByVal chan As Short, ByVal Avg As Short, Optional ByVal VBias As Double = 0) As Double
        Dim i As Double = 0
        Try
            ' Mask 24 selects bits 3 and 4 of register 3.
            pio.SetRegBits(3, 24, 3)
            Pr.ClearFaultRegister()
            If Avg < 10 Then Avg = 10
            If VBias = 0 Then
                ' The source level is in millivolts, so it is divided by 1000: a level of 99.772
                ' becomes 0.099772.
                VBias = Me.Src.Level(chan) / 1000
            End If

            Dim tmp As Double = qst.QSTHardware.HReadLoGain(chan, Avg, VBias)
            If tmp = 0 Then
                Return 0
            Else
                ' Resistance is bias / reading minus the stored offset, rounded to 8 decimals. A
                ' zero reading returns 0, and the Finally block still runs.
                i = VBias / tmp - ResOffset(chan)
                i = Math.Round(i, 8)
            End If
        Catch ex As Exception

            ExceptionHandler("Measure", ex, ErrModID)
        Finally
            ' Kept in its own Try so that a failure while restoring the register is reported
            ' without replacing the result.
            Try
                pio.SetRegBits(3, 24, 0)
            Catch ex As Exception
                ExceptionHandler("Measure", ex, ErrModID)
            End Try
        End Try
        Return i

    End Function

    Public Overrides Sub FullConfigure(ByVal dAPIs As System.Collections.Generic.Dictionary(Of String, DiscoveredAPI))
        Pr.CurChannel = SelectMe()
        MyBase.FullConfigure(dAPIs)
        DoAutoCal(0)
    End Sub
    Public Sub SelectDiagMux(ByVal abhvmode As Boolean) Implements iPreampChannel.SelectDiagMux
        If abhvmode = True Then
            ' Diagnostic mode puts 17 into the &HFC00 field of register 24; otherwise that field
            ' gets 0.
            pio.SetRegBits(24, BitConverter.ToInt16(BitConverter.GetBytes(&HFC00S), CShort(0)), 17)
        Else
            pio.SetRegBits(24, BitConverter.ToInt16(BitConverter.GetBytes(&HFC00S), CShort(0)), 0)
        End If
    End Sub

    Public Property ABHVGain As Single = 62.5 Implements iPreampChannel.ABHVGain
    Public Overrides Property BiasUnit() As String
        Get
            ' Always returns "mV"; the setter ignores its value.
            Return "mV"
        End Get
        Set(ByVal value As String)

        End Set
    End Property
    <UserAPI()> Public Overrides Property AutoCal As Boolean = False Implements iPreampChannel.AutoCal

    Public Overrides Sub DoAutoCal(ByVal ch As Short)
        If AutoCal Then
            CalcNewOffset(BiasSource, 10, 0.001)
        End If
    End Sub
End Class

' Models a single measurement channel, index 0, whose bias comes from a clsWRBias source. SelectMe
' sets the board gain to 1, reprograms the buffer board and switches on the diagnostic mux. It
' first saves the register 16 bits so that UndoModifications can restore them. MeasureR divides a
' low-gain reading by the bias current and subtracts a stored offset. DoAutoCal refreshes that
' offset only when AutoCal is set.
Imports Microsoft.VisualBasic
Imports System
Imports System.Math
Imports System.Windows.Forms
Imports Q97Shared
Imports Q97Shared.SharedModule
Imports PreampBaseNET

Public Class clsWRChannel
Inherits clsResChannelBase
Implements iPreampChannel

    Const ErrModID As String = "clsWRChannel"
    Const SpecOffset As Single = 100.0F
	Private pio As clsPreampIO
    Dim chRdSellected As Short = 0
    <UserAPIParent()> Public BiasSource As clsWRBias


    Public Overrides ReadOnly Property Src() As iSource
        Get
            Return Me.BiasSource
        End Get
    End Property

    Sub New(ByVal lpio As clsPreampIO)
        MyBase.New(1S)
        pio = lpio
    End Sub

	''' <summary>
	''' Any index above 0 reads as 0 and ignores writes; only lower indexes reach the base storage.
	''' </summary>
	Default Overrides Property Bias(ByVal ch As Short) As Double
		Get
			If ch > 0 Then Return 0
			Return MyBase.Bias(ch)
		End Get
		Set(ByVal Value As Double)
			If ch > 0 Then Exit Property
			MyBase.Bias(ch) = Value
		End Set
	End Property

	''' <summary>
	''' At least 10 readings are averaged. With no bias given, the source level is scaled by 0.001,
	''' so 2 becomes 0.002. A reading of 0.2 then gives 100 minus ResOffset, rounded to 8 decimals.
	''' A channel above 0, a zero bias or a caught exception returns 0.
	''' </summary>
	Public Overrides Function MeasureR(ByVal chan As Short, ByVal Avg As Short, Optional ByVal Bias As Double = 0) As Double
        If chan > 0 Then Return 0
        Try
            If Avg < 10 Then Avg = 10
            If Bias = 0 Then Bias = Me.Src.Level(chan) * 0.001#
            ' This avoids dividing by zero when the source level is 0.
            If Bias = 0 Then Return 0
            MeasureR = qst.QSTHardware.HReadLoGain(chan, Avg, Bias) / Bias - ResOffset(chan)
            MeasureR = Math.Round(MeasureR, 8)
        Catch ex As Exception
            ExceptionHandler("Measure", ex, ErrModID)
        End Try
    End Function

	Public Overrides Sub FullConfigure(ByVal dAPIs As System.Collections.Generic.Dictionary(Of String, DiscoveredAPI))
        Pr.CurChannel = Me.SelectMe
        MyBase.FullConfigure(dAPIs)
        Me.DoAutoCal(0)
    End Sub
    ''' <summary>
    ''' True saves register 16's bits under mask &amp;HC000 and writes 3 there, with register 4's
    ''' mask-1 field held at 0 during the write. It then writes 6 into register 24's &amp;HFC00
    ''' field. False only clears the register 24 field.
    ''' </summary>
    Sub SelectDiagMux(ByVal abhvmode As Boolean) Implements iPreampChannel.SelectDiagMux
        If abhvmode Then
            ' This must be read before the write below, or UndoModifications would restore the new
            ' value instead of the prior one.
            Me.chRdSellected = pio.GetRegBits(16, BitConverter.ToInt16(BitConverter.GetBytes(&HC000S), 0))
            pio.SetRegBits(4, 1, 0)
            pio.SetRegBits(16, BitConverter.ToInt16(BitConverter.GetBytes(&HC000S), 0), 3)
            pio.SetRegBits(4, 1, 1)
            pio.SetRegBits(24, BitConverter.ToInt16(BitConverter.GetBytes(&HFC00S), 0), 6)
        Else
            pio.SetRegBits(24, BitConverter.ToInt16(BitConverter.GetBytes(&HFC00S), 0), 0)
        End If
    End Sub


    Property ABHVGain() As Single = 5.0F Implements iPreampChannel.ABHVGain

    Public Overrides Function SelectMe() As Q97Shared.MeasChannel

        With CType(Me.Src, clsWRBias)
            ' Set the board gain to 1
            qst.CurPreampParameters.ABufGain = 1
            qst.CurPreampParameters.HSABoardConfiguration = Pr.hsabrdConfigCurMode
            qst.HSABuffBoardParams.ProgramCPLD()
            qst.QSTHardware.PrWrRdMode = 0S


            Me.SelectDiagMux(True)

            ' The ABHV offset is taken from the channel, fixed here at SpecOffset, 100.
            qst.CurPreampParameters.ABHVOffsetFromChannel = True
            Pr.ABHVOffset = SpecOffset
        End With

        Return Me

    End Function
	Public Overrides Sub UndoModifications(ByVal dAPIs As System.Collections.Generic.Dictionary(Of String, DiscoveredAPI))

        pio.SetRegBits(4, 1, 0)
        ' This restores the bits saved by the last SelectDiagMux(True) call, or writes 0 if that
        ' call never ran.
        pio.SetRegBits(16, BitConverter.ToInt16(BitConverter.GetBytes(&HC000S), 0), Me.chRdSellected)
        pio.SetRegBits(4, 1, 1)

        MyBase.UndoModifications(dAPIs)
    End Sub

    <UserAPI()> Overrides Property AutoCal() As Boolean Implements iPreampChannel.AutoCal
        Get
            Return m_AutoCal
        End Get
        Set(ByVal Value As Boolean)
            m_AutoCal = Value
        End Set
    End Property
    Private m_AutoCal As Boolean = False


    Public Overrides Sub DoAutoCal(ByVal ch As Short)
        ' AutoCal defaults to False, so the call made from FullConfigure does nothing unless
        ' AutoCal was set earlier.
        If Not Me.AutoCal Then Return
        CalcNewOffset(BiasSource, 1.0#, 0.001)
    End Sub

End Class

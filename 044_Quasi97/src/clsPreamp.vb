' Contains two classes. clsPreampSrc is a bias source that forwards limits, resolution, level and
' measurement to its parent preamp object Pr. clsdefACChannel is a minimal AC channel that reports
' the configured preamp gain and records per-channel resistance. Pr must be assigned before Max,
' Resolution, Level, Measure or ValidateLevel is used, because only Min checks it for Nothing.
Option Strict On

Imports Q97Shared
Public Class clsPreampSrc
	Inherits iSource
	Private Const ErrModID As String = "clsPreampSRC"

	Public Pr As clsPreampHSA	 'ParentPreamp
	''' <summary>
	''' Number of subchannels (heads) the source drives at once.
	''' </summary>
	Public NumChannels As Short = 1
    ''' <summary>
    ''' Rounding to 7 decimals happens in Double, and the result is then narrowed to Single
    ''' precision.
    ''' </summary>
    Public Overrides ReadOnly Property Max() As Double
        Get
            Return CSng(Math.Round(Pr.ReadBiasMax, 7))
        End Get
    End Property


    Public Overrides ReadOnly Property Min() As Double
        Get
            ' Returns 0 while no parent preamp is attached.
            If IsNothing(Pr) Then Return 0

            Return CSng(Math.Round(Pr.ReadBiasMin, 7))
        End Get
    End Property

    Public Overrides ReadOnly Property Resolution As Double
        Get
            Return Pr.ReadBiasRes
        End Get
    End Property
    '
    Public Overrides Function Measure(ByVal chan As Short, Optional ByVal Avg As Short = 1) As Double 'a function to measure bias across DUT
        Try
            ' Subtracts the offset for the currently selected head, scaled by 0.001, then scales
            ' the whole result by 0.001. A reading of 2000 with offset 500 gives (2000 - 0.5) *
            ' 0.001 = 1.9995. The result goes into slot 0 whatever chan is, and Avg is not used.
            imgLastMeasuredBias(0) = (0.001) * CSng(Pr.MeasureReadBias - Offset(Pr.HeadSelect) * 0.001)  '  As Single '
            Measure = imgLastMeasuredBias(0)
        Catch ex As Exception
            ' After the error is reported, the measurement returns 0.
            ExceptionHandler("HReadBias ", ex, ErrModID)
            Measure = 0
        End Try
    End Function
    Public Overrides Property Level(ByVal Chan As Short) As Double
        Get 'Read BIAS from the FA/FV amplifier - regardless of mode
            Level = Pr.ReadBias 'NOTE functionality is same as before - it has to be better
        End Get
        Set(ByVal Value As Double)
            Pr.ReadBias = Value
            ' Waits only when the hardware specifies a positive settle time.
            If CurHdw.ReadBiasSettleTime_mS > 0 Then GTimer.Wait(CurHdw.ReadBiasSettleTime_mS)
        End Set
    End Property
    ''' <summary>
    ''' Returns False on any rejection or exception, because the result is preset to False.
    ''' </summary>
    Public Overrides Function ValidateLevel(ByRef [item] As Double, Optional ByRef label As String = "") As Boolean
        Dim msg As String
        Dim MinReadAllowed As Double = Quasi.MinReadBias
        Dim MaxReadBiasAllowed As Double = Quasi.MaxReadBias
        Dim HWMaxReadBias As Double = Pr.ReadBiasMax
        ' The value is converted to text and parsed back with myCDbl before it is compared.
        Dim CurBias As Double = myCDbl(item.ToString)
        ValidateLevel = False
        Try
            If label = "" Then
                msg = " Bias out of range: " & MinReadAllowed & " <= " & item & " >= " & MaxReadBiasAllowed
            Else
                msg = label & ": Bias out of range: " & MinReadAllowed & " <= " & item & " >= " & MaxReadBiasAllowed
            End If
            ' The first check is the overall allowed read-bias window from Quasi.
            If CurBias < MinReadAllowed Or CurBias > MaxReadBiasAllowed Then
                gUserMsgBox(msg, MsgBoxStyle.Information, "Quasi 97", 0)
                Return False
            End If
            ' In voltage-sense mode, values above the hardware current maximum but below 20 fall
            ' in a gap. With a maximum of 5, a request of 12 is rejected, while 25 passes as a
            ' voltage bias.
            If (CurHdw.CurrentSenseMode = False) AndAlso CurBias > HWMaxReadBias And CurBias < 20 Then
                If label = "" Then
                    msg = " Bias higher than max: " & HWMaxReadBias & " And lower than minimum Vbias Value 20"
                Else
                    msg = label & ": Bias higher than max: " & HWMaxReadBias & " And lower than minimum Vbias Value 20"
                End If
                gUserMsgBox(msg, MsgBoxStyle.Information, "Quasi 97", 0)
                Return False
            End If
            Return True
        Catch ex As Exception
            ExceptionHandler("ValidateReadBias", ex, ErrModID)
        End Try

    End Function

    ''' <summary>
    ''' Reports the output as on; writes are ignored.
    ''' </summary>
    Public Overrides Property Output(subchan As Short) As Boolean
        Get
            Return True
        End Get
        Set(value As Boolean)
            ' not that there is an output
        End Set
    End Property
End Class

'~~~~~~~~~~~~TO BE REMOVED~~~~~~~~~~~~~~~~~~~~~
Public Class clsdefACChannel
    Implements iACChannel
    ''' <summary>
    ''' Holds the last resistance for channels 0 and 1.
    ''' </summary>
    Private RR(1) As Double


    Public Property NominalACGain(ByVal ch As Short) As Single Implements iACChannel.NominalACGain
        Get
            ' Ignores ch and returns the configured gain for index -1; the setter discards the
            ' value.
            Return TConfig.PreampRdxRdyGain(-1)
        End Get
        Set(ByVal Value As Single) 'do not set the gain
        End Set
    End Property

    Public Sub UpdateDUTParams(ByVal ch As Short, ByVal R As Double) Implements iACChannel.UpdateDUTParams
        RR(ch) = R
    End Sub

    ''' <summary>
    ''' Returns the nominal gain unchanged; the stored resistances are not used.
    ''' </summary>
    Public Function AdjustedACGain(ByVal ch As Short) As Single Implements iACChannel.AdjustedACGain
		Return NominalACGain(ch)
	End Function
End Class

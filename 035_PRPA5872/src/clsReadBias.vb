' Read bias source for one of two read channels, chosen by ChanNumber. Its range and step come
' from Main.Pr, and the level is written as a 6-bit count into register 0. Each level change also
' recomputes Main.Pr.PreampGain from that count and the channel's gain bit. Output routes the
' shared channel-select field in register 16 to this channel or turns it off.
Imports Q97Shared
Imports PreampBaseNET

Public Class clsReadBias
    Inherits iSource
    Public PIO As iPreampIO
    Public ChanNumber As Integer = 0
    ''' <summary>
    ''' Cached quantized level; Measure reports it scaled by 0.001.
    ''' </summary>
    Private _myBias As Double = 50
    Protected _output As Boolean

    Public Overrides ReadOnly Property Max() As Double
        Get
            Return Main.Pr.ReadBiasMax
        End Get
    End Property
    Public Overrides ReadOnly Property Min() As Double
        Get
            Return Main.Pr.ReadBiasMin
        End Get
    End Property
    Public Overrides ReadOnly Property Resolution() As Double
        Get
            Return Main.Pr.ReadBiasRes
        End Get
    End Property
    <System.Runtime.CompilerServices.IndexerName("Level")> _
    Public Overrides Property Level(ByVal subChan As Short) As Double
        Get
            If subChan > 0 Then Return 0
            Return _myBias
        End Get
        Set(ByVal Value As Double)
            If subChan > 0 Then Exit Property
            Dim count As Short = 0
            If Value < Min Then
                count = 0
            Else
                ' Rounded to the nearest count and clamped to 0–63 below, so _myBias is always Min
                ' plus a whole number of steps.
                count = ((Value - Min) / Resolution)
            End If
            If count > 63 Then count = 63
            PIO.SetRegBits(0, &H3F0S, count)
            _myBias = (count * Resolution) + Min
            Dim gainBit As Integer
            ' Channel 0 reads its gain bit under mask &H2000 of register 64, and any other channel
            ' reads it under &H20.
            If ChanNumber = 0 Then
                gainBit = PIO.GetRegBits(64, &H2000S)
            Else
                gainBit = PIO.GetRegBits(64, &H20S)
            End If
            ' For a zero count the field is read back from the register, so the gain below uses
            ' what the hardware holds.
            If count = 0 Then
                count = PIO.GetRegBits(0, &H3F0S)
            End If
            ' Example: gain bit 1 and count 40 give (1 + 7) × (48 + 80) / 128 = 8, so PreampGain =
            ' DBPreampGain / 8. With bit 0 and count 0 the divisor is 48 / 128 = 0.375.
            Main.Pr.PreampGain = Main.Pr.DBPreampGain / ((1 + 7 * gainBit) * (48 + 2 * count) / 128)
        End Set
    End Property
    Public Overrides Function Measure(ByVal subchan As Short, Optional ByVal Avg As Short = 1) As Double
        If subchan > 0 Then Return 0
        Return _myBias * 0.001
    End Function
    Public Overrides Property Output(ByVal subchan As Short) As Boolean
        Get
            ' Register 16 field &HC000 selects one read channel (the setter's sel), so this channel
            ' is on only while it holds this channel's value.
            _output = PIO.GetRegBits(16, BitConverter.ToInt16(BitConverter.GetBytes(&HC000S), 0)) = IIf(ChanNumber = 0, 2, 1)
            Return _output
        End Get
        Set(ByVal Value As Boolean)
            Dim sel As Short
            If Not Value Then
                sel = 0
            ElseIf ChanNumber = 0 Then
                sel = 2
            Else
                sel = 1
            End If
            ' Bit 1 of register 4 is cleared before the select field is written and set again
            ' afterwards, bracketing the change.
            PIO.SetRegBits(4, 1, 0)
            PIO.SetRegBits(16, BitConverter.ToInt16(BitConverter.GetBytes(&HC000S), 0), sel)
            PIO.SetRegBits(4, 1, 1)
        End Set
    End Property
End Class

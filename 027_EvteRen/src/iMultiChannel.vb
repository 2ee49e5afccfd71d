''' <summary>
''' Defines abstract measurement channels and extension helpers that drive them. iMeasChannel holds
''' a tag and a sub-channel count. iDCChannel adds bias storage and range lists, and routes Bias and
''' BiasMultiple through the abstract BiasOnChannel, which derived classes implement. Its Bias
''' getter reads back whatever that setter leaves in _Bias(0). The current-bias and voltage-bias
''' variants add read functions. The module tunes a bias until a target voltage is met, writes
''' comma-separated rows, and configures channels picked by a bitmask.
''' </summary>
Public MustInherit Class iMeasChannel
    Public Enum ChannelStates As Byte
        doUnregister
        doRegister
     End Enum   
    Public MustOverride ReadOnly Property SubChannels As Byte

    ''' <summary>
    ''' Starts as an empty string, but the constructor always overwrites it with the passed tag, so
    ''' passing Nothing leaves it Nothing.
    ''' </summary>
    Private _ChannelTag As String = ""
    Public Property ChannelTag As String
        Get
            Return _ChannelTag
        End Get
        Set(ByVal value As String)
            _ChannelTag = value
        End Set
    End Property

    Public Sub New(ByVal ChTag As String)
        ChannelTag = ChTag
    End Sub
End Class

Public MustInherit Class iDCChannel
    Inherits iMeasChannel
    ''' <summary>
    ''' Two entries, at indices 0 and 1.
    ''' </summary>
    Protected _Bias(1) As Single
    Protected _EnableOutput As Boolean
    Public MustOverride ReadOnly Property BiasRanges As String()
    Public MustOverride ReadOnly Property SenseRanges As String()
    ''' <summary>
    ''' Because it is the Default property, ch(brIDx) on any iDCChannel reads MaxBias(brIDx).
    ''' </summary>
    Default Public MustOverride ReadOnly Property MaxBias(ByVal brIDx As Short) As Single
    Public MustOverride ReadOnly Property MaxSense(ByVal brIDx As Short) As Single
    Public MustOverride ReadOnly Property BiasUnits As String

    Public MustOverride Property BiasOnChannel(ByVal subChan As Short) As Single
    Property Bias As Single
        Get
            ' Returns the stored value for sub-channel 0, while the setter goes through
            ' BiasOnChannel(0).
            Return _Bias(0)
        End Get
        Set(value As Single)
            BiasOnChannel(0) = value
        End Set
    End Property

    WriteOnly Property BiasMultiple(ByVal SubChanMask As Short) As Single
        Set(ByVal value As Single)
            ' Bit sc of SubChanMask selects sub-channel sc; mask 5 (binary 101) sets sub-channels
            ' 0 and 2. Bits at or above SubChannels are ignored.
            Dim msk As Short = 1
            ' With SubChannels 0 the range is 0 To -1, so no sub-channel is written.
            For sc As Short = 0 To (SubChannels - 1)
                If (msk And SubChanMask) Then
                    BiasOnChannel(sc) = value
                End If
                msk <<= 1
            Next
        End Set
    End Property

    Public Overridable Property SenseOffset As Single = 0
    Public Overridable Property SenseGain As Single = 1
    Public MustOverride Property EnableOutput(Optional ByVal bRangeIDX As Short = -1) As Boolean

    Public Sub New(ByVal CHtag As String)
        MyBase.New(CHtag)
    End Sub
    Public MustOverride Sub ConfigForSense(ByVal VRange As Single, ByVal TwoPt As Short)
End Class
Public MustInherit Class iIBiasChannel
    Inherits iDCChannel
    Public Overridable Property ROffset As Single = 0
    Public MustOverride Function ReadVoltage(ByVal numAvg As UInt16, ByVal SubChan As Byte) As Double
    Public MustOverride Function ReadResistance(ByVal numAvg As UInt16, ByVal subChan As Byte) As Double
    Public Sub New(ByVal chTag As String)
        MyBase.New(chTag)
    End Sub
End Class

Public MustInherit Class iVBiasChannel
    Inherits iDCChannel
    Public Overridable Property ROffset As Single
    Public MustOverride Function ReadCurrent(ByVal numAvg As UInt16) As Double
    Public MustOverride Function ReadResistance(ByVal numAvg As UInt16) As Double

    Public Sub New(ByVal chTag As String)
        MyBase.New(chTag)
    End Sub
End Class

Public MustInherit Class iACChannel
    Public MustOverride Property PreampGain As Single
    Public CurrentR As Single
End Class

Module Extentions
    <System.Runtime.CompilerServices.Extension()> _
   Public Sub TuneVBias(ByVal ch As iIBiasChannel, ByVal subch As Byte, ByVal StartI As Single, ByVal targVBias As Single, ByVal avg As UInt16)
        ' With targVBias 10, the first pass gives 5 (off by 5) and the second gives 9 (off by 1,
        ' which does not exceed 1), so the loop stops there.
        Dim stepflts() As Double = {0.5, 0.9}
        Dim i As Integer = 0
        ' The start value goes through BiasOnChannel(0). Each pass then multiplies the read-back
        ' Bias by target over measured voltage, damped on the first two passes.
        ch.Bias = StartI
        Dim IRead As Double
        Dim adjFact As Double
        Do
            IRead = ch.ReadVoltage(avg, subch)
            adjFact = targVBias / IRead
            If i < stepflts.Length Then
                adjFact *= stepflts(i)
            End If
            ' The loop test uses IRead * adjFact, the voltage predicted after scaling, not a fresh
            ' reading. Once the damping factors run out, adjFact is exactly targVBias / IRead, so
            ' the prediction meets the target and the loop ends by the third pass.
            ch.Bias = CSng(ch.Bias * adjFact)
            i += 1
        Loop While Math.Abs(IRead * adjFact - targVBias) > 1
    End Sub

    <System.Runtime.CompilerServices.Extension()> _
    Public Sub WriteArray(ByVal swr As IO.StreamWriter, ByVal ParamArray ar() As Object)
        ' String.Join writes each element's ToString, separated by commas, and WriteLine ends the
        ' row.
        swr.WriteLine(String.Join(",", ar))
    End Sub

    <System.Runtime.CompilerServices.Extension()> _
    Public Sub ConfigForMeasure(ByVal ch As iAmplitudeChannel, ByVal chMask As UInt16, ByVal useHighGain As Boolean)
        Dim ACh As Byte = 0
        Do
            ' A set low bit selects channel ACh, so mask 6 (binary 110) configures channels 1 and
            ' 2. chMask is ByVal, so the shifting never changes the caller's mask.
            If chMask And 1 Then
                ch.ConfigForVoltMeasure(ACh, useHighGain)
            End If

            chMask >>= 1
            ' Stops as soon as no higher bits remain set.
            If chMask = 0 Then Exit Do
            ' The bound of 15 covers all 16 bits of a UInt16 mask.
            ACh += 1
        Loop While ACh <= 15
    End Sub
End Module

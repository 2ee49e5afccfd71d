' Provides a bias source whose gain and offset calibration lives as text in the main board EEPROM
' image, in rows 20 to 23 of column 1, with head 1 using rows 21 and 23 and every other head using
' rows 20 and 22. The constructor hands the four getter and setter methods to LinCal, so generic
' calibration code reads and writes these EEPROM fields. Setting Level applies the calibration
' before calling the board and caches the uncalibrated request for the getter. The constructor
' reads Max, so the EEPROM image must be loaded before this class is created.
Imports Q97Shared
<System.Runtime.InteropServices.ComVisible(False)> _
Public Class clsMBIBias
    Inherits iSource
    Private Const ErrModID As String = "clsMBIBias"
    ''' <summary>
    ''' A stored value counts only when its field contains ";". Val then parses the leading number
    ''' and stops at the ";". An unwritten field leaves the neutral gain of 1.
    ''' </summary>
    Public Function BGain(ByVal hd As Int16) As Double
        Dim _BGain As Double = 1
        Select Case hd
            Case 1
                If InStr(MainBrd.MainEE.EEImg(21, 1), ";") <> 0 Then
                    _BGain = Val(MainBrd.MainEE.EEImg(21, 1))
                End If
            Case Else
                If InStr(MainBrd.MainEE.EEImg(20, 1), ";") <> 0 Then
                    _BGain = Val(MainBrd.MainEE.EEImg(20, 1))
                End If
        End Select
        Return _BGain
    End Function
    ''' <summary>
    ''' Left(value, 7) keeps the first seven characters of the number's text, so 1.23456789 is
    ''' stored as "1.23456;". The trailing ";" is the marker that BGain looks for.
    ''' </summary>
    Public Sub setBGain(ByVal hd As Int16, ByVal value As Double)
        Select Case hd
            Case 1
                MainBrd.MainEE.EEImg.xSet(21, 1, Left(value, 7) & ";")
            Case Else
                MainBrd.MainEE.EEImg.xSet(20, 1, Left(value, 7) & ";")
        End Select
    End Sub
    ''' <summary>
    ''' Uses the same ";" rule as BGain, with a default offset of 0.
    ''' </summary>
    Public Function BOffset(ByVal hd As Int16) As Double
        Dim _BOffset As Double = 0.0#
        Select Case hd
            Case 1
                If InStr(MainBrd.MainEE.EEImg(23, 1), ";") <> 0 Then
                    _BOffset = Val(MainBrd.MainEE.EEImg(23, 1))
                End If
            Case Else
                If InStr(MainBrd.MainEE.EEImg(22, 1), ";") <> 0 Then
                    _BOffset = Val(MainBrd.MainEE.EEImg(22, 1))
                End If
        End Select
        Return _BOffset
    End Function
    Public Sub SetBOffset(ByVal hd As Int16, ByVal offs As Double)
        Select Case hd
            Case 1
                MainBrd.MainEE.EEImg.xSet(23, 1, Left(offs, 7) & ";")
            Case Else
                MainBrd.MainEE.EEImg.xSet(22, 1, Left(offs, 7) & ";")
        End Select
    End Sub
    ''' <summary>
    ''' The bounds are the symmetric current limit from SysParams followed by the bands -1000 to -21
    ''' and 21 to 1000, and ValidateItem applies them.
    ''' </summary>
    Public Overrides Function ValidateLevel(ByRef [item] As Double, Optional ByRef label As String = "") As Boolean
        Dim bounds As Double() = {-SysParams.MaximumBiasCurrent, SysParams.MaximumBiasCurrent, -1000, -21, 21, 1000}
        Return ValidateItem(item, label, bounds)
    End Function
    ''' <summary>
    ''' The maxBias field is text and is parsed on every read; Min returns its negation.
    ''' </summary>
    Public Overrides ReadOnly Property Max() As Double
        Get
            Return Single.Parse(MainBrd.MainEE.EEImg(clsMainBoard.EEMAINFLDS.maxBias, 1))
        End Get
    End Property
    Public Overrides ReadOnly Property Min() As Double
        Get
            Return -Single.Parse(MainBrd.MainEE.EEImg(clsMainBoard.EEMAINFLDS.maxBias, 1))
        End Get
    End Property
    Public Overrides Property Level(Chan As Short) As Double
        Get
            ' Chan Mod 2 folds any channel onto the two cached slots.
            Return imgLastMeasuredBias(Chan Mod 2) * 1000 '
        End Get
        Set(value As Double)
            ' Applies the forward calibration. For example, gain 1.02, offset 0.5 and a request of
            ' 10 send 10.7 to the board.
            value = value * BGain(Chan) + BOffset(Chan)
            MainBrd.SetLowLevelBias(Chan, value) 'setBias in mA
            ' Inverts the calibration so the cache holds the requested value: (10.7 - 0.5) / 1.02
            ' = 10, cached as 0.01.
            value = (value - BOffset(Chan)) / BGain(Chan)
            imgLastMeasuredBias(Chan Mod 2) = value * 0.001
            If CurHdw.ReadBiasSettleTime_mS > 0 Then GTimer.Wait(CurHdw.ReadBiasSettleTime_mS)
        End Set
    End Property

    ''' <summary>
    ''' Holds two flags, so subChan must be 0 or 1.
    ''' </summary>
    Private _output(1) As Boolean

    Public Overrides Property Output(subChan As Short) As Boolean
        Get
            Return _output(subChan)
        End Get
        Set(value As Boolean)
            _output(subChan) = value
        End Set
    End Property
    Public Sub New()

        ' ALL these are in analog domain!!!!
        Offset = New LinCal.ByChanGet(AddressOf BOffset)
        Gain = New LinCal.ByChanGet(AddressOf BGain)
        setOffset = New LinCal.ByChanSet(AddressOf SetBOffset)
        setGain = New LinCal.ByChanSet(AddressOf setBGain)
        imgLastMeasuredBias = New Double(1) {}
        FeatureVector = iSource.Features.LevelQuery + iSource.Features.Output + iSource.Features.WaitSettle
        ' The span from Min to Max is split into 2^14 steps; a stored maximum of 10 gives 20 /
        ' 16384, about 0.00122.
        _Resolution = ((Max - Min) * (1 / CDbl(2 ^ 14)))
        Unit = "mA"
    End Sub
End Class

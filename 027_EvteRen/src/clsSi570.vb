' Sets the output frequency of a programmable clock device by bit-banging I2C through single-bit
' register writes on objIF at I2CPort. The Frequency setter asks the nested clsDCOCalc, filled by
' New with two divider sets, for the smallest divider pair whose product reaches 4850/value, packs
' the dividers and a fixed-point multiplier into six bytes and writes them at register 7 between
' writes to registers 137 and 135. DCODetermineFXtal reads the same six bytes back and inverts the
' calculation. objIF and the line masks must be set before any bus call.
Imports EvteRen.modMain

Public Class clsSi570
    Private Const ErrModID As String = "clsSi570:"
    Private Enum eI2C
        estart = 0
        eAcknowledge = 1
        estop = 2
        ereset = 3
        eEnab = 4
        edis = 5
        eAckSet = 6
        eAckSet0 = 7
    End Enum
    Private dcoCalc As clsDCOCalc
    Public DCOFxtal As Double 'MHz
    ''' <summary>
    ''' Seven-bit address shifted left on the wire, so &amp;H55 is sent as &amp;HAA for writes and
    ''' &amp;HAB for reads.
    ''' </summary>
    Public I2CDevAddr As UInt16
    ''' <summary>
    ''' Last frequency whose divider write was acknowledged, as the rounded multiplier gives it; 0
    ''' until a write succeeds.
    ''' </summary>
    Private mvarFrequencyMHz As Double

    Function DCODetermineFXtal(ByRef ActualFMhz As Double) As Double
        Dim N1 As Int16 ' index 0
        Dim N2 As Int16 ' index 1, number of bits 5:1
        Dim Ncode As Int16
        Dim fxtal As Double
        Dim X As Int32 ' RFREQ X
        Dim d(5) As Byte
        Try
            If Not CBool(GetI2CWord(7, d)) Then Return 0
            ' Inverse of the setter's packing, with N1 here being the three-bit divider plus 4 and
            ' N2 the seven-bit one plus 1; each division is exact because its mask keeps only bits
            ' above that power of two. With bytes 34 and 66 from the 100 MHz example, N1 = 4 + 1 =
            ' 5 and N2 = 2*4 + 1 + 1 = 10.
            N1 = 4 + (d(0) And &HE0) / 32
            N2 = (d(0) And &H1F) * 4 + (d(1) And &HC0) / 64 + 1
            Ncode = ((d(1) And &H3F) << 4) + (d(2) And &HF0) / 16
            X = d(2) And 15
            X = (X << 8) + d(3)
            X = (X << 8) + d(4)
            X = (X << 8) + d(5)
            ' fxtal holds the multiplier: the ten-bit integer plus the 28-bit fraction over 2^28,
            ' so the result is output times both dividers over the multiplier; a failed read
            ' returns 0.
            fxtal = Ncode + X / 268435456
            Return N1 * N2 * ActualFMhz / fxtal
        Catch e As Exception
            ExceptionHandler(e, ErrModID, "DCODetermineFXTal")
            Return 0
        End Try
    End Function
    Public Sub New()
        Try
            I2CDevAddr = &H55US
            DCOFxtal = 114.285
            Dim HValues(5) As Byte
            Dim NValues(64) As Byte
            dcoCalc = New clsDCOCalc

            HValues(0) = 4
            HValues(1) = 5
            HValues(2) = 6
            HValues(3) = 7
            HValues(4) = 9
            HValues(5) = 11
            ' N choices are 1, then even numbers 2 to 128; with the six H choices that makes 390
            ' pairs.
            NValues(0) = 1
            For t = 1 To UBound(NValues)
                NValues(t) = 2 * t
            Next
            dcoCalc.InitializeDCOCalc(HValues, NValues)
        Catch e As Exception
            ExceptionHandler(e, ErrModID, "New")
        End Try
    End Sub

    Public Property Frequency() As Double
        Get
            Return mvarFrequencyMHz
        End Get
        Set(ByVal value As Double)
            Try
                Dim d(5) As Byte
                Dim d0, d1, d2 As Short
                Dim Fint As Int16
                Dim Ffrac As Int32
                Dim ActualF As Double
                Dim N1, N2 As Int32
                Dim udr(0) As Byte
                dcoCalc.OptimizedFindDCODenum(4850 / value, N1, N2)
                ' The largest product is 128*11 = 1408, so any value below about 3.44 finds no
                ' pair; the exception is reported and no register is written.
                If N1 = 0 Then Throw New ArgumentOutOfRangeException("value")
                ' These writes and the 0/64 pair after the divider write are sent even if it
                ' fails, and their acknowledgements aren't checked.
                udr(0) = 16
                SetI2CWord(137, udr)
                udr(0) = 32
                SetI2CWord(135, udr)
                '
                ' Division precedence gives the ceiling of 4850/value. For value=100, 48.5 goes up to 49,
                ' and the smallest product at or above that is 50, so N1=10 and N2=5. N2 lands in
                ' 4..11 and is stored as N2-4 in the top three bits.
                d0 = (N2 - 4) << 5
                ' For value = 100, N1-1 = 9: d1 = 8>>2 = 2 and d2 = 1<<6 = 64, with d0 = 1<<5 =
                ' 32, so five high bits of N1-1 go to byte 0 and two low bits to byte 1.
                d1 = (N1 - 1 And 252) >> 2
                d2 = (N1 - 1 And 3) << 6
                '
                Dim RFreq As Double = N1 * N2 * value / DCOFxtal
                ' For value = 100, 50*100/114.285 ≈ 43.750, so Fint = 43 and the fraction is
                ' scaled by 2^28 and rounded by CInt.
                Fint = Fix(RFreq)
                Ffrac = CInt((RFreq - Fint) * 2 ^ 28)
                ActualF = DCOFxtal * (Fint + Ffrac / 2 ^ 28) / (N1 * N2)
                '
                d(5) = Ffrac And &HFF
                Ffrac = Ffrac >> 8
                d(4) = Ffrac And &HFF
                Ffrac = Ffrac >> 8
                d(3) = Ffrac And &HFF
                Ffrac = Ffrac >> 8
                ' For Fint = 43 the high nibble of d(2) is 11, d(1) = 64 Or 2 = 66 and d(0) = 32
                ' Or 2 = 34.
                d(2) = ((Fint And &HF) << 4) Or Ffrac
                d(1) = d2 Or ((Fint And &H3F0) >> 4)
                d(0) = d0 Or d1
                Dim written As Boolean = SetI2CWord(7, d)

                udr(0) = 0
                SetI2CWord(137, udr)
                udr(0) = 64
                SetI2CWord(135, udr)
                If written Then mvarFrequencyMHz = ActualF
            Catch E As Exception
                ExceptionHandler(E, ErrModID, "Frequency")
            End Try
        End Set
    End Property
    Public Function PingI2C() As Boolean
        I2CSpecial(eI2C.eEnab)
        I2CSpecial(eI2C.estart)
        I2CSerialWrite(I2CDevAddr * 2) 'with read/write low
        PingI2C = I2CSpecial(eI2C.eAcknowledge)
        I2CSpecial(eI2C.estop)
        I2CSpecial(eI2C.edis)
    End Function
    ''' <summary>
    ''' Sends the device address, the register address, then every byte of ValsToSet, checking an
    ''' acknowledge after each. A missing acknowledge jumps to the Catch, which sends no stop
    ''' condition and only clears the enable bits before returning False.
    ''' </summary>
    Public Function SetI2CWord(ByVal I2CAddr As Byte, ByRef ValsToSet() As Byte) As Boolean
        Dim NumToSet As Integer
        Try
            I2CSpecial(eI2C.eEnab)
            I2CSpecial(eI2C.estart)
            I2CSerialWrite(I2CDevAddr * 2)
            If I2CSpecial(eI2C.eAcknowledge) = False Then Throw New Exception
            I2CSerialWrite(I2CAddr)
            If I2CSpecial(eI2C.eAcknowledge) = False Then Throw New Exception
            For NumToSet = 0 To UBound(ValsToSet)
                I2CSerialWrite(ValsToSet(NumToSet))
                If I2CSpecial(eI2C.eAcknowledge) = False Then Throw New Exception
            Next
            I2CSpecial(eI2C.estop)
            I2CSpecial(eI2C.edis)
            Return True
        Catch ex As Exception
        End Try
        I2CSpecial(eI2C.edis)
        Return False
    End Function
    Public I2CPort As UInt16 = &H8000US
    ''' <summary>
    ''' Masks within I2CPort for clock and data drive and sense lines, all 0 until set; with
    ''' SDATA_SNS at 0 nothing is sensed and eAcknowledge always reports success.
    ''' </summary>
    Public SCK_DRV, SDATA_DRV, SCK_SNS, SDATA_SNS As UInt16
    Public EnableMask As UInt16

    ''' <summary>
    ''' Most significant bit first: clock low, data set, clock high for each bit, leaving the clock
    ''' high after the eighth.
    ''' </summary>
    Public Sub I2CSerialWrite(ByRef ValToSet As Byte)
        Dim msk As Byte = &H80
        For x As Integer = 0 To 7
            objIF.SetRegB(I2CPort, Me.SCK_DRV, 0)
            If msk And ValToSet Then
                objIF.SetRegB(I2CPort, Me.SDATA_DRV, Me.SDATA_DRV)
            Else
                objIF.SetRegB(I2CPort, Me.SDATA_DRV, 0S)
            End If
            objIF.SetRegB(I2CPort, Me.SCK_DRV, Me.SCK_DRV)
            msk = msk >> 1
        Next
    End Sub

    Public Sub I2CSerialRead(ByRef ValReceived As Byte)
        Dim offset As Int16
        Dim msk As Byte = &H80
        ValReceived = 0
        offset = 7
        Do While offset >= 0
            objIF.SetRegB(I2CPort, Me.SCK_DRV, 0)
            objIF.SetRegB(I2CPort, Me.SDATA_DRV, Me.SDATA_DRV)   ' sending data
            objIF.SetRegB(I2CPort, Me.SCK_DRV, Me.SCK_DRV)
            If objIF.GetRegB(I2CPort, Me.SDATA_SNS) Then
                ValReceived = ValReceived Or msk
            End If
            msk = msk >> 1
            offset -= 1
        Loop
    End Sub
    Private Function I2CSpecial(ByRef State As eI2C) As Boolean
        I2CSpecial = False
        Select Case State
            Case eI2C.estart
                objIF.SetRegB(I2CPort, Me.SCK_DRV, 0)
                objIF.SetRegB(I2CPort, Me.SDATA_DRV, Me.SDATA_DRV)
                objIF.SetRegB(I2CPort, Me.SCK_DRV Or Me.SDATA_DRV, Me.SCK_DRV Or Me.SDATA_DRV)
                objIF.SetRegB(I2CPort, Me.SDATA_DRV, 0)
                Return True
            Case eI2C.eAcknowledge
                ' Ninth clock with data released: the receiver pulls data low to acknowledge, so a
                ' sensed 0 means success.
                objIF.SetRegB(I2CPort, Me.SCK_DRV, 0)
                objIF.SetRegB(I2CPort, Me.SDATA_DRV, Me.SDATA_DRV)
                objIF.SetRegB(I2CPort, Me.SCK_DRV, Me.SCK_DRV)
                If Me.SDATA_SNS Then
                    Return (objIF.GetRegB(I2CPort, Me.SDATA_SNS) = 0)
                Else
                    Return True
                End If
            Case eI2C.eAckSet
                ' Master acknowledges with data low on the ninth clock; eAckSet0 releases data
                ' instead for the last byte. Both fall through to a False result.
                objIF.SetRegB(I2CPort, Me.SCK_DRV, 0)
                objIF.SetRegB(I2CPort, Me.SDATA_DRV, 0)
                objIF.SetRegB(I2CPort, Me.SCK_DRV, Me.SCK_DRV)
            Case eI2C.eAckSet0
                objIF.SetRegB(I2CPort, Me.SCK_DRV, 0)
                objIF.SetRegB(I2CPort, Me.SDATA_DRV, Me.SDATA_DRV)
                objIF.SetRegB(I2CPort, Me.SCK_DRV, Me.SCK_DRV)
            Case eI2C.estop
                objIF.SetRegB(I2CPort, Me.SCK_DRV, 0)
                objIF.SetRegB(I2CPort, Me.SDATA_DRV, 0)
                objIF.SetRegB(I2CPort, Me.SCK_DRV, Me.SCK_DRV)
                objIF.SetRegB(I2CPort, Me.SDATA_DRV, Me.SDATA_DRV)
                Return True
            Case eI2C.ereset
                Dim cnt As Int16
                ' Clocks up to nine times until data reads high; if all nine pass, cnt ends at 9
                ' and the result is False, as it always is with SDATA_SNS at 0.
                For cnt = 0 To 8
                    objIF.SetRegB(I2CPort, Me.SCK_DRV, Me.SCK_DRV)
                    If Me.SDATA_SNS Then
                        If objIF.GetRegB(I2CPort, Me.SDATA_SNS) Then Exit For
                    End If
                    objIF.SetRegB(I2CPort, Me.SCK_DRV, 0)
                Next
                I2CSpecial = cnt <= 8
                objIF.SetRegB(I2CPort, Me.SCK_DRV, 0)
            Case eI2C.eEnab
                objIF.SetRegB(I2CPort, Me.EnableMask, Me.EnableMask)
            Case eI2C.edis
                objIF.SetRegB(I2CPort, Me.EnableMask, 0)
        End Select
    End Function
    ''' <summary>
    ''' Writes the register address, then a repeated start with the read address; all bytes but the
    ''' last are acknowledged. Returns an untyped Boolean, hence the CBool in DCODetermineFXtal.
    ''' After the loop NumToGet equals the upper bound, so an empty array throws inside the Try and
    ''' gives False.
    ''' </summary>
    Public Function GetI2CWord(ByVal I2CAddr As Byte, ByRef ValsReceived() As Byte)
        Dim NumToGet As Integer
        I2CSpecial(eI2C.eEnab)
        I2CSpecial(eI2C.estart)
        Try
            I2CSerialWrite(I2CDevAddr * 2)
            If I2CSpecial(eI2C.eAcknowledge) = False Then Throw New Exception
            I2CSerialWrite(I2CAddr)
            If I2CSpecial(eI2C.eAcknowledge) = False Then Throw New Exception

            I2CSpecial(eI2C.estart)
            I2CSerialWrite(I2CDevAddr * 2 + 1)
            If I2CSpecial(eI2C.eAcknowledge) = False Then Throw New Exception
            For NumToGet = 0 To UBound(ValsReceived) - 1
                'assumes telemetry word read
                I2CSerialRead(ValsReceived(NumToGet))
                I2CSpecial(eI2C.eAckSet)
            Next
            I2CSerialRead(ValsReceived(NumToGet))
            I2CSpecial(eI2C.eAckSet0)
            'non acknowledge
            I2CSpecial(eI2C.estop)
            I2CSpecial(eI2C.edis)
            Return True
        Catch ex As Exception
        End Try
        I2CSpecial(eI2C.estop)
        I2CSpecial(eI2C.edis)
        Return False
    End Function

    Private Class clsDCOCalc
        Private Class DCOHelper
            Property NDiv As Integer
            Property HDiv As Integer
            Property DivSum As Integer

            Public Sub New(NDiv As Integer, HDiv As Integer)
                Me.NDiv = NDiv
                Me.HDiv = HDiv
                Me.DivSum = NDiv * HDiv
            End Sub

        End Class
        Dim DCOSList As New List(Of DCOHelper)
        Public Sub InitializeDCOCalc(ByRef HSet() As Byte, ByRef NSet() As Byte)
            For i As Integer = 0 To UBound(NSet)
                For j As Integer = UBound(HSet) To 0 Step -1
                    DCOSList.Add(New DCOHelper(NSet(i), HSet(j)))
                Next
            Next
            ' Ascending by product; equal products put the larger H first, e.g. for 36, N=4, H=9
            ' precedes N=6, H=6.
            DCOSList.Sort(Function(o1 As DCOHelper, o2 As DCOHelper) IIf(o1.DivSum = o2.DivSum, o2.HDiv.CompareTo(o1.HDiv), o1.DivSum.CompareTo(o2.DivSum)))

        End Sub

        Public Sub OptimizedFindDCODenum(Denom As Double, ByRef N As Integer, ByRef H As Integer)
            If DCOSList.Count = 0 Then Throw New Exception("call Initialize DCO First")
            ' Any fraction rounds up, so 48.5 gives 49.
            Dim idx As Integer = Math.Ceiling(Denom)
            ' Find returns the first pair in sorted order, the smallest product at or above idx;
            ' with none, both outputs are 0, which the Frequency setter treats as out of range.
            Dim oDCO As DCOHelper = DCOSList.Find(Function(o1 As DCOHelper) o1.DivSum >= idx)
            If oDCO IsNot Nothing Then
                N = oDCO.NDiv
                H = oDCO.HDiv
            Else
                N = 0
                H = 0
            End If
        End Sub

        ''' <summary>
        ''' Uses the same sets as New; each call appends another 390 pairs, and since they duplicate
        ''' earlier ones the pair found is unchanged.
        ''' </summary>
        Public Sub FindDCODenom(Denom As Double, ByRef N As Integer, ByRef h As Integer)

            Dim HValues() As Byte = {4, 5, 6, 7, 9, 11}
            Dim NValues(64) As Byte
            NValues(0) = 1
            For NCOff As Integer = 1 To UBound(NValues)
                NValues(NCOff) = 2 * NCOff
            Next
            InitializeDCOCalc(HValues, NValues)
            OptimizedFindDCODenum(Denom, N, h)
        End Sub
    End Class
    Public Property objIF As clsRootCOM
End Class

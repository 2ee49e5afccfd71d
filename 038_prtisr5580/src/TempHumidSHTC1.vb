Imports PreampBaseNET
''' <summary>
''' One test step: each cycle starts a measurement on the sensor over the bit-banged two-wire bus,
''' then records temperature and humidity.
''' </summary>
Public Class TempHumidSHTC1 : Implements iPreampTest
    Private mvarID As String = "Temp-Humid-SHTC1"
    ' Cleared when any acknowledge in the cycle fails; the cycle then records no results.
    Private bAcked As Boolean

    Private SENSORADDRWR(7) As Integer
    Private SENSORADDRRD(7) As Integer
    Private TEMPMSB(7) As Integer
    Private HUMIDLSB(7) As Integer
    Private SoftResetMSB(7) As Integer
    Private SoftResetLSB(7) As Integer

    Private IDMSB(7) As Integer
    Private IDLSB(7) As Integer


    Public ReadOnly Property ID() As String Implements iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

    ''' <summary>
    ''' Each array holds one byte as eight 0/1 values for Hdw.SerialWrite. Both result names
    ''' registered here must match the names passed to AddResult in Execute exactly.
    ''' </summary>
    Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize
        SENSORADDRWR(0) = 1
        SENSORADDRWR(1) = 1
        SENSORADDRWR(2) = 1
        SENSORADDRWR(3) = 0
        SENSORADDRWR(4) = 0
        SENSORADDRWR(5) = 0
        SENSORADDRWR(6) = 0
        SENSORADDRWR(7) = 0
        SENSORADDRRD(0) = 1
        SENSORADDRRD(1) = 1
        SENSORADDRRD(2) = 1
        SENSORADDRRD(3) = 0
        SENSORADDRRD(4) = 0
        SENSORADDRRD(5) = 0
        SENSORADDRRD(6) = 0
        ' This is the only element where SENSORADDRRD differs from SENSORADDRWR.
        SENSORADDRRD(7) = 1
        TEMPMSB(0) = 0
        TEMPMSB(1) = 1
        TEMPMSB(2) = 1
        TEMPMSB(3) = 0
        TEMPMSB(4) = 0
        TEMPMSB(5) = 0
        TEMPMSB(6) = 0
        TEMPMSB(7) = 0
        HUMIDLSB(0) = 1
        HUMIDLSB(1) = 0
        HUMIDLSB(2) = 0
        HUMIDLSB(3) = 1
        HUMIDLSB(4) = 1
        HUMIDLSB(5) = 1
        HUMIDLSB(6) = 0
        HUMIDLSB(7) = 0
        SoftResetMSB(0) = 1
        SoftResetMSB(1) = 0
        SoftResetMSB(2) = 0
        SoftResetMSB(3) = 0
        SoftResetMSB(4) = 0
        SoftResetMSB(5) = 0
        SoftResetMSB(6) = 0
        SoftResetMSB(7) = 0
        SoftResetLSB(0) = 0
        SoftResetLSB(1) = 1
        SoftResetLSB(2) = 0
        SoftResetLSB(3) = 1
        SoftResetLSB(4) = 1
        SoftResetLSB(5) = 1
        SoftResetLSB(6) = 0
        SoftResetLSB(7) = 1
        IDMSB(0) = 1
        IDMSB(1) = 1
        IDMSB(2) = 1
        IDMSB(3) = 0
        IDMSB(4) = 1
        IDMSB(5) = 1
        IDMSB(6) = 1
        IDMSB(7) = 1
        IDLSB(0) = 1
        IDLSB(1) = 1
        IDLSB(2) = 0
        IDLSB(3) = 0
        IDLSB(4) = 1
        IDLSB(5) = 0
        IDLSB(6) = 0
        IDLSB(7) = 0
        test.RegisterResult("HG Temperature (C)")
        test.RegisterResult("Humidity (%RH)")
    End Sub

    Public Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
        Dim i As Integer
        Dim lowTempLimit As Single = -45
        Dim highTempLimit As Single = 175
        Dim lowHumidLimit As Single = 0
        Dim highHumidLimit As Single = 100
        Dim TempMSBVal As Integer
        Dim TempLSB As Byte
        Dim HumidMSB As Integer
        Dim HumidLSBVal As Byte
        Dim Humid As Single
        Dim Temp As Single
        Dim IDGet(7) As Integer
        Dim t1 As Double

        ' Set before the cycle loop and put back to 0 after it. An exception inside the loop skips
        ' the reset.
        Call Hdw.MiscIO(2)

        For i = 1 To test.Cycles
            bAcked = True

            ' Set before each cycle's bus traffic and cleared after its stop condition.
            qst.HSABuffBoardParams.SetRegBits(1, &H4000, 1)


            EEI2CSpecial(eI2C.estart)
            Hdw.SerialWrite(SENSORADDRWR)
            EEI2CSpecial(eI2C.eAcknowledge)


            Hdw.SerialWrite(SoftResetMSB)
            EEI2CSpecial(eI2C.eAcknowledge)
            Hdw.SerialWrite(SoftResetLSB)
            EEI2CSpecial(eI2C.eAcknowledge)
            EEI2CSpecial(eI2C.estop)

            EEI2CSpecial(eI2C.estart)
            Hdw.SerialWrite(SENSORADDRWR)
            EEI2CSpecial(eI2C.eAcknowledge)
            Hdw.SerialWrite(TEMPMSB)
            EEI2CSpecial(eI2C.eAcknowledge)
            Hdw.SerialWrite(HUMIDLSB)
            EEI2CSpecial(eI2C.eAcknowledge)

            ' Busy-waits at least 0.2 s before the sensor is addressed for reading. Timer() counts
            ' seconds since midnight, so when it wraps, t1 is restarted to keep the loop from
            ' running forever.
            t1 = Timer()
            Do While Timer() - t1 < 0.2
                If t1 > Timer() Then t1 = Timer()
            Loop

            EEI2CSpecial(eI2C.estart)
            Hdw.SerialWrite(SENSORADDRRD)
            EEI2CSpecial(eI2C.eNAckSensor)

            t1 = Timer()
            Do While Timer() - t1 < 0.2
                If t1 > Timer() Then t1 = Timer()
            Loop

            EEI2CSpecial(eI2C.estart)


            Hdw.SerialWrite(SENSORADDRRD)
            EEI2CSpecial(eI2C.eAcknowledge)

            ' Six reads follow, each but the last acknowledged. Only the first, second, fourth and
            ' fifth bytes are used, so changing the number of reads moves which bytes become the
            ' results.
            Hdw.SerialRead(IDGet)  'get bits back
            EEI2CSpecial(eI2C.eAckSensor)

            TempMSBVal = EEXGetByte(IDGet, 0)
            TempMSBVal = TempMSBVal * 256
            Hdw.SerialRead(IDGet)
            EEI2CSpecial(eI2C.eAckSensor)

            TempLSB = EEXGetByte(IDGet, 0)
            Hdw.SerialRead(IDGet)  'get bits back
            EEI2CSpecial(eI2C.eAckSensor)
            Hdw.SerialRead(IDGet)  'get bits back
            EEI2CSpecial(eI2C.eAckSensor)

            HumidMSB = EEXGetByte(IDGet, 0)
            HumidMSB = HumidMSB * 256

            Hdw.SerialRead(IDGet)  'get bits back

            EEI2CSpecial(eI2C.eAckSensor)
            HumidLSBVal = EEXGetByte(IDGet, 0)
            Hdw.SerialRead(IDGet)  'get bits back
            EEI2CSpecial(eI2C.eNAckSensor)
            EEI2CSpecial(eI2C.estop)

            qst.HSABuffBoardParams.SetRegBits(1, &H4000, 0)

            ' The raw values are each built from an MSB and an LSB byte.
            Temp = TempMSBVal + TempLSB
            Humid = HumidMSB + HumidLSBVal

            ' Uses the limits as offset and span. For example, raw 32768 gives -45 + 175 * 0.5 =
            ' 42.5 C, and gives 50 %RH for humidity.
            Temp = lowTempLimit + highTempLimit * Temp / 65536
            Humid = lowHumidLimit + highHumidLimit * Humid / 65536


            ' The cycle index i starts at 1.
            If bAcked Then
                test.colResults.Item(1).AddResult("HG Temperature (C)", Temp, i)

                test.colResults.Item(1).AddResult("Humidity (%RH)", Humid, i)
            End If

        Next i
        Call Hdw.MiscIO(0)
    End Sub

    ''' <summary>
    ''' Drives the bus through register &amp;HA0 and reads the data line through register &amp;HB0,
    ''' bit &amp;H10.
    ''' </summary>
    Private Function EEI2CSpecial(ByVal State As eI2C) As Boolean
        'This process allows us to create I2C signals not possible with the EEWriteI2C funciton or EEReadI2C

        Dim ctr As Integer

        Select Case State
            Case eI2C.estart
                'increase the clock from 1 to 2 MHZ
                Hdw.SetRegBits(&HA0, &H86, &H82)
                'set data high; start false
                Hdw.SetRegBits(&HA0, &H4, &H4)
                'set data low (Clock still high)
                Hdw.SetRegBits(&HA0, &H4, &H0)
                'set clock low (data still low)
                'this MUST be done all at once; setting of clock
                'and setting of data MUST be in the same word
                'otherwise too much time elapses between setting the
                'falsestart and trueclock, screwing up the EEPROM's timing
                Hdw.SetRegBits(&HA0, &H82, &H82)
                'set clock high (data still low) (Clock still high)
                Hdw.SetRegBits(&HA0, &H82, &H80)
                'set data high (Clock still high)
                Hdw.SetRegBits(&HA0, &H4, &H4)
                EEI2CSpecial = True
            ' Returns True only when the data bit reads 0. The line is then released back to &H4.
            Case eI2C.eAcknowledge
                'keep clock low
                'setup for receive
                Hdw.SetRegBits(&HA0, &H84, &H0)
                'clock high
                'check for acknowledge from the EEPROM
                'every programming operation should be followed by an acknowledge
                'if there is no ack then there is an error in the transmission, or the data
                'has not been programmed yet.

                EEI2CSpecial = ((Hdw.GetRegBits(&HB0, &H10) = 0))
                If Not EEI2CSpecial Then bAcked = False
                'keep clock low
                Hdw.SetRegBits(&HA0, &H84, &H4)
            Case eI2C.estop
                'raise clock
                'begin programming operation
                Hdw.SetRegBits(&HA0, &H86, &H84)
                'keep clock high
                'lower data
                Hdw.SetRegBits(&HA0, &H4, &H0)
                'raise data (clock stays high)
                'end of programming
                Hdw.SetRegBits(&HA0, &H82, &H82)
                'lower clock (data stays high)
                Hdw.SetRegBits(&HA0, &H4, &H4)
                EEI2CSpecial = True
            Case eI2C.eAckSensor
                'raise clock
                'begin programming operation
                Hdw.SetRegBits(&HA0, &H86, &H84)
                'keep clock high
                'lower data
                Hdw.SetRegBits(&HA0, &H4, &H0)
                Hdw.SetRegBits(&HA0, &H84, &H4)
                EEI2CSpecial = True

            Case eI2C.eNAckSensor
                Hdw.SetRegBits(&HA0, &H86, &H86)
                'keep clock high
                'lower data
                Hdw.SetRegBits(&HA0, &H4, &H0)
                Hdw.SetRegBits(&HA0, &H84, &H4)
                EEI2CSpecial = True

            Case eI2C.ereset
                For ctr = 0 To 8
                    'set clock to 1logic low (so data can be low long enough to get a chip response)
                    'set data to 1 logic high, to ensure data can be logic low
                    Hdw.SetRegBits(&HA0, &H84, &H0)
                    'set data to logic low) and clock, to see if chip is driving the bus (as in ACK)
                    If (Hdw.GetRegBits(&HB0, &H10) <> 0) Then Exit For
                    'not ack; set both data and clock to 1 (bus inactive)
                    Hdw.SetRegBits(&HA0, &H84, &H4)
                Next ctr
                ' The loop leaves ctr at 9 when it runs to the end, so True means the data line
                ' read nonzero within nine clocks.
                EEI2CSpecial = (ctr <= 8)

                'attempt stop
                Hdw.SetRegBits(&HA0, &H84, &H4)
        End Select
    End Function

    ''' <summary>
    ''' Packs Buff(idx) through Buff(idx + 7) into one byte, with the first element as the MSB. Any
    ''' nonzero element counts as a 1. For example, {1,0,0,0,0,0,0,1} gives 129.
    ''' </summary>
    Private Function EEXGetByte(ByVal Buff As Integer(), ByVal idx As Integer) As Byte
        Try
            'Extracts a byte from the general highspeed read buffer
            'For this, a 0 is returned as a 0, a 1 is returned as a 128,
            'the msb is returned first

            Dim subindex As Integer
            Dim Temp As Byte
            Temp = 0

            For subindex = 0 To 7
                If (Buff(idx + subindex) <> 0) Then
                    Temp = CByte(Temp Or 1)
                Else
                    Temp = CByte(Temp And &HFE)
                End If
                ' Shifts only seven times, so the eighth bit stays in bit 0.
                If subindex < 7 Then
                    'shift temp left 
                    Temp = CByte(Temp * 2 And 255)
                End If
            Next subindex

            idx = idx + 8
            EEXGetByte = Temp
        Catch ex As Exception
            ' On an exception, for example a buffer shorter than idx + 8, the function returns 0.
            Call ExceptionHandler("EEPROM:EEXGetByte", ex, Me.ID)
        End Try
    End Function

End Class

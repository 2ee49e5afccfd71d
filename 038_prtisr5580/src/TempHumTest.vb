' Reads a temperature and a relative-humidity value over an I2C-style bus, driven by toggling
' register bits, once per test cycle, and records both as results. Initialize registers the two
' result names that Execute later fills, so the strings must match exactly. Execute runs each bus
' transaction by pairing EEI2CSpecial for bus states with Hdw.SerialWrite and Hdw.SerialRead for
' eight-element bit arrays, and EEXGetByte packs each returned array into a byte. The shared
' bAcked flag is set at the start of each cycle and cleared by any failed acknowledge, which
' suppresses that cycle's results.
Imports PreampBaseNET

Public Class TempHumTest
    Implements iPreampTest

    Public ReadOnly Property ID As String Implements iPreampTest.ID
        Get
            Return mvarID
        End Get
    End Property

    Private mvarID As String = "Temp-Humidity"
    ' Cleared when any acknowledge in the cycle fails; the cycle then records no results.
    Private bAcked As Boolean
    ''' <summary>
    ''' Eight-element bit arrays passed to Hdw.SerialWrite; the constructor fills them and nothing
    ''' changes them afterwards.
    ''' </summary>
    Private SENSORADDRWR(7) As Integer
    ''' <summary>
    ''' Differs from SENSORADDRWR only in element 7, so the same address is sent with a different
    ''' final bit for the read phase.
    ''' </summary>
    Private SENSORADDRRD(7) As Integer
    Private TEMPHOLD(7) As Integer
    Private HUMIDHOLD(7) As Integer


    Public Sub New()
        SENSORADDRWR(0) = &H1
        SENSORADDRWR(1) = &H0
        SENSORADDRWR(2) = &H0
        SENSORADDRWR(3) = &H0
        SENSORADDRWR(4) = &H0
        SENSORADDRWR(5) = &H0
        SENSORADDRWR(6) = &H0
        SENSORADDRWR(7) = &H0
        SENSORADDRRD(0) = &H1
        SENSORADDRRD(1) = &H0
        SENSORADDRRD(2) = &H0
        SENSORADDRRD(3) = &H0
        SENSORADDRRD(4) = &H0
        SENSORADDRRD(5) = &H0
        SENSORADDRRD(6) = &H0
        SENSORADDRRD(7) = &H1
        TEMPHOLD(0) = &H1
        TEMPHOLD(1) = &H1
        TEMPHOLD(2) = &H1
        TEMPHOLD(3) = &H0
        TEMPHOLD(4) = &H0
        TEMPHOLD(5) = &H0
        TEMPHOLD(6) = &H1
        TEMPHOLD(7) = &H1
        HUMIDHOLD(0) = &H1
        HUMIDHOLD(1) = &H1
        HUMIDHOLD(2) = &H1
        HUMIDHOLD(3) = &H0
        HUMIDHOLD(4) = &H0
        HUMIDHOLD(5) = &H1
        HUMIDHOLD(6) = &H0
        HUMIDHOLD(7) = &H1
    End Sub

    Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize
        test.RegisterResult("HG Temperature (C)")
        test.RegisterResult("Humidity (%RH)")
    End Sub

    Public Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
        Dim lowest As Single = -46.85
        Dim highest As Single = 175.72
        Dim temp As Single
        Dim n As Integer 'Loop counter
        Dim cycles As Integer
        Dim buff(7) As Integer
        Dim t1 As Double
        Dim lowest2 As Single = -6
        Dim highest2 As Single = 125
        Dim temp2 As Single
        Dim temp_High As Integer
        Dim temp_Low As Byte
        Dim humid_High As Integer
        Dim humid_Low As Byte
        Dim adclevelT As Single
        Dim adclevelH As Single

        cycles = test.Cycles

        ' The cycle number n is passed to AddResult as the result index.
        For n = 1 To cycles
            bAcked = True

            ' Set before the first bus access and cleared after the last one, so every transaction
            ' in a cycle happens with this bit raised.
            qst.HSABuffBoardParams.SetRegBits(1, &H4000, 1)

            'Initial i2c data transmit Write command to Tempra-Humidity Sensory  *****************************
            Call EEI2CSpecial(eI2C.estart)
            Call Hdw.SerialWrite(SENSORADDRWR)
            Call EEI2CSpecial(eI2C.eAcknowledge)

            'Write Temperature hold command
            Call Hdw.SerialWrite(TEMPHOLD)
            Call EEI2CSpecial(eI2C.eAcknowledge)

            'Request Temp Information WRITE ADDRESS*************************************************
            Call EEI2CSpecial(eI2C.estart)
            ' A second start follows the command without a stop, then the read address is sent.
            Call Hdw.SerialWrite(SENSORADDRRD)
            Call EEI2CSpecial(eI2C.eAcknowledge)

            'wait till measurement is executed
            t1 = Microsoft.VisualBasic.DateAndTime.Timer
            ' Waits 0.02 s for the measurement. Timer counts seconds since midnight and drops back
            ' to zero then, so the next line restarts the wait instead of leaving the difference
            ' negative and looping until Timer climbs past t1 again.
            Do While Microsoft.VisualBasic.DateAndTime.Timer - t1 < 0.02
                If t1 > Microsoft.VisualBasic.DateAndTime.Timer Then t1 = Microsoft.VisualBasic.DateAndTime.Timer
            Loop

            ' The first read is the high byte and is followed by eAckSensor; the second read is
            ' the low byte and is followed by eNAckSensor and then a stop.
            Hdw.SerialRead(buff) ' 'read date using SerialRead query as a calibration fixture
            Call EEI2CSpecial(eI2C.eAckSensor)
            temp_High = EEXGetByte(buff, 0)
            ' Multiplying by 256 places the high byte above the low byte, e.g. 102 becomes 26112.
            temp_High = temp_High * 256
            Hdw.SerialRead(buff) ' 'read date using SerialRead query as a calibration fixture
            Call EEI2CSpecial(eI2C.eNAckSensor)
            Call EEI2CSpecial(eI2C.estop)
            temp_Low = EEXGetByte(buff, 0)

            'Initial i2c data transmit Write command to Temp Humidity Sensor*****************************
            Call EEI2CSpecial(eI2C.estart)
            Call Hdw.SerialWrite(SENSORADDRWR)
            Call EEI2CSpecial(eI2C.eAcknowledge)

            'Write Humidity hold command
            Call Hdw.SerialWrite(HUMIDHOLD)
            Call EEI2CSpecial(eI2C.eAcknowledge)

            'Request Humidity Information WRITE ADDRESS****************************************************
            Call EEI2CSpecial(eI2C.estart)
            Call Hdw.SerialWrite(SENSORADDRRD)
            Call EEI2CSpecial(eI2C.eAcknowledge)

            'wait till measurement is executed
            t1 = Microsoft.VisualBasic.DateAndTime.Timer
            Do While Microsoft.VisualBasic.DateAndTime.Timer - t1 < 0.02
                If t1 > Microsoft.VisualBasic.DateAndTime.Timer Then t1 = Microsoft.VisualBasic.DateAndTime.Timer
            Loop

            ' Humidity uses its own buffer, so the temperature bits are not reused.
            Dim buff2(7) As Integer
            Hdw.SerialRead(buff2)
            Call EEI2CSpecial(eI2C.eAckSensor)
            humid_High = EEXGetByte(buff2, 0)
            humid_High = humid_High * 256
            Hdw.SerialRead(buff2)
            Call EEI2CSpecial(eI2C.eNAckSensor)
            Call EEI2CSpecial(eI2C.estop)
            humid_Low = EEXGetByte(buff2, 0)
            '***********************************************************************************************
            qst.HSABuffBoardParams.SetRegBits(1, &H4000, 0)

            ' And &HFC clears the two lowest bits of the low byte before adding it: a high byte of
            ' 102 and a low byte of 142 give 26112 + 140 = 26252.
            adclevelT = temp_High + (temp_Low And &HFC)
            adclevelH = humid_High + (humid_Low And &HFC)

            ' Scales the 16-bit level linearly, so 26252 gives -46.85 + 175.72 × 26252 / 65536 ≈
            ' 23.54.
            temp = (lowest) + ((highest * adclevelT) / 65536)
            ' Same scaling with its own constants: a level of 32768 gives -6 + 125 / 2 = 56.5.
            temp2 = (lowest2) + ((highest2 * adclevelH) / 65536)

            ' Only the acknowledges after writes can clear bAcked; eAckSensor and eNAckSensor
            ' never touch it.
            If bAcked Then
                test.colResults.Item(1).AddResult("HG Temperature (C)", temp, n)
                test.colResults.Item(1).AddResult("Humidity (%RH)", temp2, n)
            End If
        Next n

    End Sub

    ''' <summary>
    ''' Each state is a fixed series of Hdw.SetRegBits writes to register &amp;HA0. Only
    ''' eAcknowledge and ereset read status back, and only eAcknowledge can clear bAcked. A State
    ''' with no matching case returns False.
    ''' </summary>
    Private Function EEI2CSpecial(ByVal State As eI2C) As Boolean
        Dim i2 As Integer

        Select Case State
            Case eI2C.estart
                '*****I2C New command to generate start bit  *******************
                Call Hdw.SetRegBits(&HA0, &H86, &H82)
                Call Hdw.SetRegBits(&HA0, &H4, &H4)
                Call Hdw.SetRegBits(&HA0, &H4, &H0)
                Call Hdw.SetRegBits(&HA0, &H82, &H82)
                Call Hdw.SetRegBits(&HA0, &H82, &H80)
                Call Hdw.SetRegBits(&HA0, &H4, &H4)
                '************************************************
                EEI2CSpecial = True

            Case eI2C.eAcknowledge
                Call Hdw.SetRegBits(&HA0, &H84, &H0)
                ' The acknowledge counts as received when GetRegBits(&HB0, 16) returns zero.
                EEI2CSpecial = (Hdw.GetRegBits(&HB0, 16) = 0)
                If Not EEI2CSpecial Then bAcked = False
                ' Runs whether or not the acknowledge was seen, so the bits are restored either
                ' way.
                Call Hdw.SetRegBits(&HA0, &H84, &H4)
            Case eI2C.estop
                '*****I2C  to generate stop bit  *******************
                Call Hdw.SetRegBits(&HA0, &H86, &H84)
                Call Hdw.SetRegBits(&HA0, &H4, &H0)
                Call Hdw.SetRegBits(&HA0, &H82, &H82)
                Call Hdw.SetRegBits(&HA0, &H4, &H4)
                '************************************************
                EEI2CSpecial = True

            Case eI2C.eAckSensor
                Call Hdw.SetRegBits(&HA0, &H86, &H84)
                Call Hdw.SetRegBits(&HA0, &H4, &H0)
                Call Hdw.SetRegBits(&HA0, &H84, &H4)
                EEI2CSpecial = True

            Case eI2C.eNAckSensor
                Call Hdw.SetRegBits(&HA0, &H86, &H86)
                Call Hdw.SetRegBits(&HA0, &H4, &H0)
                Call Hdw.SetRegBits(&HA0, &H84, &H4)
                EEI2CSpecial = True

            Case eI2C.ereset
                ' Makes up to nine passes and stops at the first one where status reads nonzero.
                ' If none does, i2 ends at 9 and the function returns False.
                For i2 = 0 To 8
                    Call Hdw.SetRegBits(&HA0, &H84, &H0)
                    If Hdw.GetRegBits(&HB0, 16) <> 0 Then
                        Exit For
                    Else
                        Call Hdw.SetRegBits(&HA0, &H84, &H4)
                    End If
                Next i2
                EEI2CSpecial = (i2 <= 8)
                Call Hdw.SetRegBits(&HA0, &H84, &H4)
        End Select

    End Function

    ''' <summary>
    ''' Packs buff(idx) to buff(idx + 7) into one byte, taking the first element as the top bit; any
    ''' nonzero element counts as 1. For example, 0,1,1,0,0,1,1,0 gives 102.
    ''' </summary>
    Private Function EEXGetByte(ByVal buff() As Integer, ByVal idx As Integer) As Byte
        Try
            Dim Cntr As Integer
            Dim Result As Byte
            Result = 0
            For Cntr = 0 To 7
                If buff(idx + Cntr) Then
                    Result = Result Or &H1
                Else
                    Result = Result And &HFE&
                End If
                ' The left shift is skipped after the eighth bit, so the first element ends in bit
                ' 7 rather than being shifted out.
                If Cntr < 7 Then Result = (Result * 2) And &HFF&
            Next
            idx = idx + 8
            EEXGetByte = Result
        Catch ex As Exception
            ' If an exception occurs, such as an index past the end of buff, it is reported and
            ' the function returns 0.
            ExceptionHandler("EEXGetByte", ex, ID)
        End Try
    End Function

End Class

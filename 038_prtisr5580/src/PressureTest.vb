' Runs a pressure and temperature measurement on a sensor reached over an I2C-style bus, which is
' driven by changing register bits, and reports both values through the iPreampTest interface.
' Initialize fills the fixed address and register bit patterns and registers the two result names,
' so it must run before Execute. For each test cycle, Execute chains start, write, acknowledge,
' read and stop steps through EEI2CSpecial and the Hdw serial calls. It assembles each received
' byte with EEXGetByte and converts the raw counts into one pressure result and one temperature
' result. Every byte is carried as an eight-element bit array whose first element is the most
' significant bit.
Imports PreampBaseNET
Imports Quasi97
Public Class PressureTest : Implements iPreampTest

#Region "Private Variables"
    ' Preamp Test Interface Variables
    Private mvarID As String = "Pressure Test"
    ''' <summary>
    ''' Each array holds one byte as eight 0/1 entries, with entry 0 as the most significant bit.
    ''' SENSORADDRRD matches SENSORADDRWR except that its last entry is set, and it is sent after a
    ''' repeated start, just before reading.
    ''' </summary>
    Private SENSORADDRWR(7) As Integer
    Private SENSORADDRRD(7) As Integer
    Private TEMPMSB(7) As Integer
    Private HUMIDLSB(7) As Integer
    Private PressureLSB(7) As Integer
    Private SoftResetMSB(7) As Integer
    Private SoftResetLSB(7) As Integer
    Private IDREG(7) As Integer

#End Region

    ReadOnly Property ID As String Implements iPreampTest.ID
        Get
            Return mvarID
        End Get
    End Property

    Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize

        ' These patterns are set only here, so if Initialize has not run, Execute sends all-zero
        ' bytes.
        SENSORADDRWR(0) = &H1 : SENSORADDRWR(1) = &H0 : SENSORADDRWR(2) = &H1 : SENSORADDRWR(3) = &H1 : SENSORADDRWR(4) = &H1 : SENSORADDRWR(5) = &H0 : SENSORADDRWR(6) = &H1 : SENSORADDRWR(7) = &H0
        SENSORADDRRD(0) = &H1 : SENSORADDRRD(1) = &H0 : SENSORADDRRD(2) = &H1 : SENSORADDRRD(3) = &H1 : SENSORADDRRD(4) = &H1 : SENSORADDRRD(5) = &H0 : SENSORADDRRD(6) = &H1 : SENSORADDRRD(7) = &H1
        TEMPMSB(0) = &H0 : TEMPMSB(1) = &H1 : TEMPMSB(2) = &H1 : TEMPMSB(3) = &H0 : TEMPMSB(4) = &H0 : TEMPMSB(5) = &H0 : TEMPMSB(6) = &H0 : TEMPMSB(7) = &H0
        PressureLSB(0) = &H1 : PressureLSB(1) = &H0 : PressureLSB(2) = &H1 : PressureLSB(3) = &H0 : PressureLSB(4) = &H1 : PressureLSB(5) = &H0 : PressureLSB(6) = &H0 : PressureLSB(7) = &H0
        IDREG(0) = &H0 : IDREG(1) = &H0 : IDREG(2) = &H0 : IDREG(3) = &H0 : IDREG(4) = &H1 : IDREG(5) = &H1 : IDREG(6) = &H1 : IDREG(7) = &H1

        ' Register Test Results
        test.RegisterResult("Pressure (mbar)")
        ' Both names must match the strings passed to AddResult in Execute exactly.
        test.RegisterResult("PS Temperature (C)")

    End Sub

    Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
        Dim PressTemp, StatusB, StatusA As Single
        Dim SensTempMSB, SensTempLSB, SensPressMSB, SensPressMid, SensPressLSB As Long
        Dim Pressure As Single
        Dim cycle As Integer
        Dim Temp(7) As Integer
        Dim TempComp, PressComp As Integer
        Dim Parity As Long
        Dim CmdData1(7) As Integer
        Dim CmdData2(7) As Integer
        Dim CmdReg1(7) As Integer
        Dim CmdReg2(7) As Integer

        ' The first write puts CmdData1 into CmdReg1 and the second puts CmdData2 into CmdReg2.
        ' CmdReg1 is then read back.
        CmdReg1(0) = &H0 : CmdReg1(1) = &H0 : CmdReg1(2) = &H1 : CmdReg1(3) = &H0 : CmdReg1(4) = &H0 : CmdReg1(5) = &H0 : CmdReg1(6) = &H0 : CmdReg1(7) = &H0
        CmdReg2(0) = &H0 : CmdReg2(1) = &H0 : CmdReg2(2) = &H1 : CmdReg2(3) = &H0 : CmdReg2(4) = &H0 : CmdReg2(5) = &H0 : CmdReg2(6) = &H0 : CmdReg2(7) = &H1
        CmdData1(0) = &H1 : CmdData1(1) = &H0 : CmdData1(2) = &H0 : CmdData1(3) = &H0 : CmdData1(4) = &H0 : CmdData1(5) = &H0 : CmdData1(6) = &H0 : CmdData1(7) = &H0
        CmdData2(0) = &H0 : CmdData2(1) = &H0 : CmdData2(2) = &H0 : CmdData2(3) = &H0 : CmdData2(4) = &H0 : CmdData2(5) = &H0 : CmdData2(6) = &H0 : CmdData2(7) = &H1

        Hdw.MiscIO(&H2) 'HREFRESH = CATON(1), HSEN_PWR = CATON(9), MCLR = CATON(7)

        ' If test.Cycles is zero or less, no result is added, but MiscIO is still set before the
        ' loop and cleared after it.
        For cycle = 1 To test.Cycles
            qst.HSABuffBoardParams.SetRegBits(&H1, &H4000, &H1)     'Enable HREFRESH Parallellaar

            EEI2CSpecial(eI2C.ereset)
            '********************* reading the ISR5580 with the 8 bit Address *******************************
            EEI2CSpecial(eI2C.estart)
            ' Reads the register selected by IDREG. The address and register pointer are written,
            ' then a repeated start with the read address fetches one byte, which a
            ' not-acknowledge ends.
            Hdw.SerialWrite(SENSORADDRWR)
            EEI2CSpecial(eI2C.eAcknowledge)
            Hdw.SerialWrite(IDREG)
            EEI2CSpecial(eI2C.eAcknowledge)
            EEI2CSpecial(eI2C.estart)
            Hdw.SerialWrite(SENSORADDRRD)
            EEI2CSpecial(eI2C.eAcknowledge)
            Hdw.SerialRead(Temp)
            EEI2CSpecial(eI2C.eNAckSensor)
            Parity = EEXGetByte(Temp, 0)
            EEI2CSpecial(eI2C.estop)

            EEI2CSpecial(eI2C.estart)
            Hdw.SerialWrite(SENSORADDRWR)
            EEI2CSpecial(eI2C.eAcknowledge)
            Hdw.SerialWrite(CmdReg1)
            EEI2CSpecial(eI2C.eAcknowledge)
            Hdw.SerialWrite(CmdData1)
            EEI2CSpecial(eI2C.eAcknowledge)
            EEI2CSpecial(eI2C.estop)

            EEI2CSpecial(eI2C.estart)
            Hdw.SerialWrite(SENSORADDRWR)
            EEI2CSpecial(eI2C.eAcknowledge)
            Hdw.SerialWrite(CmdReg2)
            EEI2CSpecial(eI2C.eAcknowledge)
            Hdw.SerialWrite(CmdData2)
            EEI2CSpecial(eI2C.eAcknowledge)
            EEI2CSpecial(eI2C.estop)

            EEI2CSpecial(eI2C.estart)
            Hdw.SerialWrite(SENSORADDRWR)
            EEI2CSpecial(eI2C.eAcknowledge)
            Hdw.SerialWrite(CmdReg1)
            EEI2CSpecial(eI2C.eAcknowledge)
            EEI2CSpecial(eI2C.estart)
            Hdw.SerialWrite(SENSORADDRRD)
            EEI2CSpecial(eI2C.eAcknowledge)
            Hdw.SerialRead(Temp)
            EEI2CSpecial(eI2C.eNAckSensor)
            EEI2CSpecial(eI2C.estop)

            EEI2CSpecial(eI2C.estart)
            Hdw.SerialWrite(SENSORADDRWR)
            EEI2CSpecial(eI2C.eAcknowledge)
            Hdw.SerialWrite(TEMPMSB)
            EEI2CSpecial(eI2C.eAcknowledge)
            EEI2CSpecial(eI2C.estart)
            Hdw.SerialWrite(SENSORADDRRD)
            EEI2CSpecial(eI2C.eAcknowledge)
            Hdw.SerialRead(Temp)
            EEI2CSpecial(eI2C.eNAckSensor)
            EEI2CSpecial(eI2C.estop)

            EEI2CSpecial(eI2C.estart)
            Hdw.SerialWrite(SENSORADDRWR)
            EEI2CSpecial(eI2C.eAcknowledge)

            ' One transaction starting at PressureLSB reads five consecutive bytes: pressure low,
            ' middle and high, then temperature low and high. Each byte except the last is
            ' followed by eAckSensor, and the last is followed by eNAckSensor before the stop.
            Hdw.SerialWrite(PressureLSB)
            EEI2CSpecial(eI2C.eAcknowledge)
            EEI2CSpecial(eI2C.estart)
            Hdw.SerialWrite(SENSORADDRRD)
            EEI2CSpecial(eI2C.eAcknowledge)

            Hdw.SerialRead(Temp)
            EEI2CSpecial(eI2C.eAckSensor)
            SensPressLSB = EEXGetByte(Temp, 0)

            Hdw.SerialRead(Temp)
            EEI2CSpecial(eI2C.eAckSensor)
            SensPressMid = EEXGetByte(Temp, 0)
            SensPressMid = SensPressMid * 256

            Hdw.SerialRead(Temp)
            EEI2CSpecial(eI2C.eAckSensor)
            SensPressMSB = EEXGetByte(Temp, 0)
            ' Temp(0) is the top bit of the high pressure byte. When it is set, PressComp becomes
            ' 0, which marks the 24-bit count as negative for the correction below.
            If Temp(0) = &H1 Then
                PressComp = &H0
            Else
                PressComp = &H1
            End If
            SensPressMSB = SensPressMSB * 65536

            Hdw.SerialRead(Temp)
            EEI2CSpecial(eI2C.eAckSensor)
            SensTempLSB = EEXGetByte(Temp, 0)
            Hdw.SerialRead(Temp)
            EEI2CSpecial(eI2C.eNAckSensor)
            SensTempMSB = EEXGetByte(Temp, 0)
            ' Same sign test, applied to the top bit of the high temperature byte, which makes the
            ' temperature a signed 16-bit count.
            If Temp(0) = &H1 Then
                TempComp = &H0
            Else
                TempComp = &H1
            End If
            SensTempMSB = SensTempMSB * 256
            EEI2CSpecial(eI2C.estop)

            ' HREFRESH stays enabled only while the bus transactions run, and is disabled before
            ' the arithmetic.
            qst.HSABuffBoardParams.SetRegBits(&H1, &H4000, &H0)     'Disable HREFRESH Parallellaar

            StatusA = SensPressMSB + SensPressMid + SensPressLSB
            ' Worked example: bytes F0, FF, FF give 16777200, and subtracting 16777216 leaves -16,
            ' so Pressure is -16/4096. A positive count of 4096000 gives 1000 mbar.
            If PressComp = &H0 Then StatusA = StatusA - 16777216
            StatusB = SensTempMSB + SensTempLSB
            If TempComp = &H0 Then StatusB = StatusB - 65536
            Pressure = StatusA / 4096
            ' A count of 480 gives 42.5 + 1 = 43.5 C. The bytes 10, FF give 65296, which the sign
            ' step turns into -240, giving 42.0 C.
            PressTemp = 42.5 + StatusB / 480
            ' Each value is stored against its cycle number in the first results collection item.
            test.colResults.Item(1).AddResult("Pressure (mbar)", Pressure, cycle)
            test.colResults.Item(1).AddResult("PS Temperature (C)", PressTemp, cycle)
        Next cycle

        ' Returns the MiscIO lines to zero after all cycles, which undoes the setting made before
        ' the loop.
        Hdw.MiscIO(0)
        '**********************************************************************

    End Sub

    ''' <summary>
    ''' Performs one bus step by writing masked bits of register &amp;HA0. Every named case leaves
    ''' bit &amp;H4 set when it returns, and an unknown state returns False without touching the
    ''' hardware.
    ''' </summary>
    Private Function EEI2CSpecial(ByVal State As eI2C) As Boolean

        Select Case State

            Case eI2C.estart
                Hdw.SetRegBits(&HA0, &H86, &H82)
                Hdw.SetRegBits(&HA0, &H4, &H4)
                Hdw.SetRegBits(&HA0, &H4, &H0)
                Hdw.SetRegBits(&HA0, &H82, &H82)
                Hdw.SetRegBits(&HA0, &H82, &H80)
                Hdw.SetRegBits(&HA0, &H4, &H4)
                Return True

            Case eI2C.eAcknowledge
                Hdw.SetRegBits(&HA0, &H84, &H0)
                ' True when bit &H10 of register &HB0 reads zero while the &H84 bits are held low.
                ' Execute discards this value.
                EEI2CSpecial = (Hdw.GetRegBits(&HB0, &H10) = 0)
                Hdw.SetRegBits(&HA0, &H84, &H4)

            Case eI2C.estop
                Hdw.SetRegBits(&HA0, &H86, &H84)
                Hdw.SetRegBits(&HA0, &H4, &H0)
                Hdw.SetRegBits(&HA0, &H82, &H82)
                Hdw.SetRegBits(&HA0, &H4, &H4)
                Return True

            Case eI2C.eAckSensor
                ' Holds bit &H2 low for the pulse on bit &H4. eNAckSensor below differs only by
                ' setting that bit.
                Hdw.SetRegBits(&HA0, &H86, &H84)
                Hdw.SetRegBits(&HA0, &H4, &H0)
                Hdw.SetRegBits(&HA0, &H84, &H4)
                Return True

            Case eI2C.eNAckSensor
                Hdw.SetRegBits(&HA0, &H86, &H86)
                Hdw.SetRegBits(&HA0, &H4, &H0)
                Hdw.SetRegBits(&HA0, &H84, &H4)
                Return True

            Case eI2C.ereset
                Dim cnt As Integer
                ' Pulses bits &H84 up to nine times, stopping early as soon as bit &H10 of
                ' register &HB0 reads non-zero.
                For cnt = &H0 To &H8
                    Hdw.SetRegBits(&HA0, &H84, &H0)
                    If Hdw.GetRegBits(&HB0, &H10) <> 0 Then Exit For
                    Hdw.SetRegBits(&HA0, &H84, &H4)
                Next
                ' Without an early exit the loop leaves cnt at 9, so the result is False only when
                ' bit &H10 stayed zero on all nine checks.
                EEI2CSpecial = cnt <= &H8
                Hdw.SetRegBits(&HA0, &H84, &H4)

            Case Else
                Return False

        End Select

    End Function

    ''' <summary>
    ''' Builds a byte from eight array entries starting at idx. Each entry is shifted in from the
    ''' bottom, so buff(idx) ends in bit 7; any non-zero entry counts as 1.
    ''' </summary>
    Private Function EEXGetByte(ByVal buff() As Integer, ByVal idx As Integer) As Byte
        Const MaxBit = 7
        Try
            Dim Byte1 As Byte
            For i As Integer = 0 To MaxBit
                If buff(idx + i) Then
                    Byte1 = Byte1 Or &H1
                Else
                    Byte1 = Byte1 And &HFE
                End If
                ' The product is an Integer, and the mask keeps it in byte range. Without the
                ' mask, shifting a value with bit 7 set, such as &H80 * 2 = 256, would overflow
                ' the Byte.
                If i < 7 Then Byte1 = (Byte1 * &H2 And &HFF) 'sla 1 = shift left
            Next
            idx += MaxBit + 1
            Return Byte1
        Catch ex As Exception
            ' When buff is too short for idx + 7, the error is reported and the function returns
            ' 0, the default Byte value.
            ExceptionHandler("EEPROM:EEXGetByte", ex, ID)
        End Try
    End Function

End Class

' Runs a pressure-sensor test over an I2C bus that is driven bit by bit through hardware register
' writes. Initialize registers two result names. Execute then, once per test cycle, resets the bus
' and sends a series of register writes and reads to the sensor. It assembles the returned bits
' into a signed 24-bit pressure count and a signed 16-bit temperature count. EEI2CSpecial produces
' the bus conditions between the bytes that Hdw.SerialWrite and Hdw.SerialRead transfer, and
' EEXGetByte packs each 8-element bit array into a byte.
Option Strict Off
Option Explicit On
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> _
<System.Runtime.InteropServices.ComVisible(True)> Public Class PressureTest
	Implements PreampBaseNET.iPreampTest
	
	'--------------------------------------------------------------------------------
	' PressureTest: This class supervises the reading of the 7580 pressure sensor
     ' and writing the results of the test into the test system result array
	'--------------------------------------------------------------------------------
	
    Private mvarID As String 'local instancing variable for the ID property

    Public Sub New()
        ' This fixed string is returned through the ID property and passed to ExceptionHandler to
        ' identify this test.
        mvarID = "Pressure Test"
    End Sub

    Public ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            Return mvarID
        End Get
    End Property
	
    ''' <summary>
    ''' test is late bound, so RegisterResult is resolved at run time; these names must match
    ''' exactly the names Execute passes to AddResult.
    ''' </summary>
    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        test.RegisterResult("Pressure (mbar)")
        test.RegisterResult("PS Temperature (C)")
    End Sub
	
    ''' <summary>
    ''' An exception ends the cycle loop, so later cycles are not run, while the Finally block still
    ''' clears the MiscIO output.
    ''' </summary>
    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        Dim fPressure, fT_Ps, d1, D2 As Single
        Dim d1Good, d2Good As Integer
        Dim s_dig As Short
        ' Every byte on the bus is held as eight Shorts, most significant bit first at index 0,
        ' the form SerialWrite sends and EEXGetByte reads back from rcv.
        Dim rcv(7), b, reg(7), reg1(7), regPVER(7), regPVAL(7), reg2(7), reg3(7), reg4(7), reg5(7), regEmpty(7), s_127(7), s_126(7), s_124(7), s_110(7) As Short
        Dim dT1, dT0, dP2, dP1, dP0, lStatus As Long


        'reg = {1, 0, 1, 1, 1, 0, 1, 0} device-ID=0 dac 500hz
        reg(0) = 1
        reg(1) = 0
        reg(2) = 1
        reg(3) = 1
        reg(4) = 1
        reg(5) = 0
        reg(6) = 1
        reg(7) = 0
        'reg1   = {0x1, 0, 1, 1, 0x1, 0, 1, 1} device-ID=0  dac 1khz
        reg1(0) = 1
        reg1(1) = 0
        reg1(2) = 1
        reg1(3) = 1
        reg1(4) = 1
        reg1(5) = 0
        reg1(6) = 1
        ' reg1 matches reg except in its final bit, which in an I2C address byte selects read (1)
        ' instead of write (0); reg opens each write and reg1 follows each repeated start before a
        ' read.
        reg1(7) = 1

        'regPVER= {0, 1, 1, 0, 0, 0, 0, 0}
        regPVER(0) = 0
        regPVER(1) = 1
        regPVER(2) = 1
        regPVER(3) = 0
        regPVER(4) = 0
        regPVER(5) = 0
        regPVER(6) = 0
        regPVER(7) = 0

        'regPVAL= {1, 0, 1, 0, 1, 0, 0, 0}
        regPVAL(0) = 1
        regPVAL(1) = 0
        regPVAL(2) = 1
        regPVAL(3) = 0
        regPVAL(4) = 1
        regPVAL(5) = 0
        regPVAL(6) = 0
        regPVAL(7) = 0

        'write address, command=0x297F, q param=0x1321_D657_3317, command=0x17A5, temp=0x7F7F (twice related to feram issue where first write is ignored
        s_127(0) = 0
        s_127(1) = 0
        s_127(2) = 0
        s_127(3) = 0
        s_127(4) = 1
        s_127(5) = 1
        s_127(6) = 1
        s_127(7) = 1
        'write address, command writeconfig 0x1520, q param=0x0000_F223_0000, command=0x17A5, temp=0x0,0x0 (writeconfig + read temp/pressurefor adc configuration
        'reg2   = {1, 0, 1, 0, 1, 0, 1, 1} device-ID=0  devid 0  245sps OSR1024, sensorcfg = 7K sensor    slope=3
        reg2(0) = 1
        reg2(1) = 0
        reg2(2) = 1
        reg2(3) = 0
        reg2(4) = 1
        reg2(5) = 0
        reg2(6) = 1
        reg2(7) = 1
        'write address, command writeconfig 0x1524, q param=0x0000_FD3C_0000, command=0x17A5, temp=0x0,0x0 (writeconfig + read temp/pressurefor adc configuration
        reg3(0) = 0
        reg3(1) = 0
        reg3(2) = 1
        reg3(3) = 0
        reg3(4) = 0
        reg3(5) = 0
        reg3(6) = 0
        reg3(7) = 0

        'regEmpty= { 1, 0, 0, 0 , 0, 0, 0, 0 };   
        regEmpty(0) = 1
        regEmpty(1) = 0
        regEmpty(2) = 0
        regEmpty(3) = 0
        regEmpty(4) = 0
        regEmpty(5) = 0
        regEmpty(6) = 0
        regEmpty(7) = 0

        reg4(0) = 0
        reg4(1) = 0
        reg4(2) = 1
        reg4(3) = 0
        reg4(4) = 0
        reg4(5) = 0
        reg4(6) = 0
        reg4(7) = 1

        reg5(0) = 0
        reg5(1) = 0
        reg5(2) = 0
        reg5(3) = 0
        reg5(4) = 0
        reg5(5) = 0
        reg5(6) = 0
        reg5(7) = 1


        Try
            Hdw.MiscIO(2S)

            For s_dig = 1 To test.Cycles
                ' Bit &H4000 of register 1 is set for the bus traffic of this cycle and cleared
                ' after the last stop below.
                qst.HSABuffBoardParams.SetRegBits(1, &H4000, 1)
                'write address, command=0x297F, q param=0x1321_D657_3317, command=0x17A5, temp=0x7F7F (twice related to feram issue where first write is ignored
                EEI2CSpecial(eI2C.ereset)
                EEI2CSpecial(eI2C.estart)
                Hdw.SerialWrite(reg)

                EEI2CSpecial(eI2C.eAcknowledge)
                Hdw.SerialWrite(s_127)

                EEI2CSpecial(eI2C.eAcknowledge)
                EEI2CSpecial(eI2C.estart)
                Hdw.SerialWrite(reg1)

                EEI2CSpecial(eI2C.eAcknowledge)
                ' One byte is read and ended with a not-acknowledge, as for every single-byte read
                ' in this sequence.
                Hdw.SerialRead(rcv)
                EEI2CSpecial(eI2C.eNAckSensor)

                b = 0
                lStatus = EEXGetByte(rcv, b)

                EEI2CSpecial(eI2C.estop)
                EEI2CSpecial(eI2C.estart)

                ' This transaction writes two bytes after the address, reg3 then regEmpty, and
                ' stops without reading; the next one does the same with reg4 and reg5.
                Hdw.SerialWrite(reg)

                EEI2CSpecial(eI2C.eAcknowledge)
                Hdw.SerialWrite(reg3)

                EEI2CSpecial(eI2C.eAcknowledge)
                Hdw.SerialWrite(regEmpty)

                EEI2CSpecial(eI2C.eAcknowledge)
                EEI2CSpecial(eI2C.estop)

                EEI2CSpecial(eI2C.estart)
                Hdw.SerialWrite(reg)

                EEI2CSpecial(eI2C.eAcknowledge)
                Hdw.SerialWrite(reg4)

                EEI2CSpecial(eI2C.eAcknowledge)
                Hdw.SerialWrite(reg5)

                EEI2CSpecial(eI2C.eAcknowledge)
                EEI2CSpecial(eI2C.estop)

                EEI2CSpecial(eI2C.estart)
                Hdw.SerialWrite(reg)

                EEI2CSpecial(eI2C.eAcknowledge)
                Hdw.SerialWrite(reg3)

                EEI2CSpecial(eI2C.eAcknowledge)
                EEI2CSpecial(eI2C.estart)
                Hdw.SerialWrite(reg1)

                EEI2CSpecial(eI2C.eAcknowledge)
                Hdw.SerialRead(rcv)
                EEI2CSpecial(eI2C.eNAckSensor)

                EEI2CSpecial(eI2C.estop)

                EEI2CSpecial(eI2C.estart)
                Hdw.SerialWrite(reg)

                EEI2CSpecial(eI2C.eAcknowledge)
                Hdw.SerialWrite(regPVER)

                EEI2CSpecial(eI2C.eAcknowledge)
                EEI2CSpecial(eI2C.estart)

                Hdw.SerialWrite(reg1)

                EEI2CSpecial(eI2C.eAcknowledge)
                Hdw.SerialRead(rcv)
                EEI2CSpecial(eI2C.eNAckSensor)

                EEI2CSpecial(eI2C.estop)

                EEI2CSpecial(eI2C.estart)
                Hdw.SerialWrite(reg)

                EEI2CSpecial(eI2C.eAcknowledge)
                Hdw.SerialWrite(regPVAL)

                EEI2CSpecial(eI2C.eAcknowledge)
                EEI2CSpecial(eI2C.estart)

                Hdw.SerialWrite(reg1)

                EEI2CSpecial(eI2C.eAcknowledge)
                Hdw.SerialRead(rcv)
                ' Five bytes follow in one transfer: three pressure bytes, least significant
                ' first, then two temperature bytes; each is acknowledged except the last, which
                ' gets a not-acknowledge to end the read.
                EEI2CSpecial(eI2C.eAckSensor)

                b = 0
                dP0 = EEXGetByte(rcv, b)
                Hdw.SerialRead(rcv)
                EEI2CSpecial(eI2C.eAckSensor)

                b = 0
                dP1 = EEXGetByte(rcv, b)
                ' Scaling by 256 here and by &H10000 below puts each byte in place, so d1 is later
                ' just dP2 + dP1 + dP0.
                dP1 = dP1 * 256
                Hdw.SerialRead(rcv)
                EEI2CSpecial(eI2C.eAckSensor)

                b = 0
                dP2 = EEXGetByte(rcv, b)

                ' rcv still holds the top pressure byte, and rcv(0) is its most significant bit,
                ' the sign of the 24-bit value; d1Good = 0 marks a negative reading.
                If rcv(0) = 1 Then d1Good = 0 Else d1Good = 1

                dP2 = dP2 * &H10000

                Hdw.SerialRead(rcv)

                EEI2CSpecial(eI2C.eAckSensor)

                b = 0
                dT0 = EEXGetByte(rcv, b)
                Hdw.SerialRead(rcv)

                EEI2CSpecial(eI2C.eNAckSensor)

                b = 0
                dT1 = EEXGetByte(rcv, b)

                ' The same sign test on the top temperature byte gives a 16-bit two's-complement
                ' value.
                If rcv(0) = 1 Then d2Good = 0 Else d2Good = 1
                dT1 = dT1 * 256

                EEI2CSpecial(eI2C.estop)

                qst.HSABuffBoardParams.SetRegBits(1, &H4000, 0)
                ' A 24-bit count fits exactly in a Single. With bytes &HFF, &HF0, &H00 from top to
                ' bottom, d1 is 16773120; the sign bit is set, so subtracting &H1000000 gives
                ' -4096 and fPressure becomes -1.
                d1 = dP2 + dP1 + dP0
                If d1Good = 0 Then d1 = d1 - &H1000000

                D2 = dT1 + dT0
                If d2Good = 0 Then D2 = D2 - 65536
                ' A count of &H100000 (1048576) divided by 4096 gives 256 mbar.
                fPressure = d1 / 4096

                ' D2 = 960 gives 44.5; bytes &HFC, &H40 give D2 = -960 and 40.5.
                fT_Ps = 42.5 + D2 / 480

                ' Results go to the first collection of test.colResults, under the names
                ' registered in Initialize and tagged with the cycle number.
                test.colResults.Item(1).AddResult("Pressure (mbar)", fPressure, s_dig)
                test.colResults.Item(1).AddResult("PS Temperature (C)", fT_Ps, s_dig)
            Next s_dig
        Catch ex As Exception
            ExceptionHandler("Execute", ex, ID)
        Finally
            'Turn off relay when done
            Hdw.MiscIO(0S)
        End Try

    End Sub
	
    ''' <summary>
    ''' Bus conditions are built by setting masked bits of register &amp;HA0 and, where the device
    ''' answers, sampling bit &amp;H10 of register &amp;HB0; an unlisted state returns False.
    ''' </summary>
    Private Function EEI2CSpecial(ByRef state As eI2C) As Boolean
        Select Case state
            'This is needed because standard eI2C.eStart setting is not long enough.

            Case eI2C.estart
                ' The order of these six writes forms the waveform itself; merging or reordering
                ' them changes the timing the sensor sees.
                Hdw.SetRegBits(&HA0, &H86, &H82)
                Hdw.SetRegBits(&HA0, &H4, &H4)
                Hdw.SetRegBits(&HA0, &H4, 0)
                Hdw.SetRegBits(&HA0, &H82, &H82)
                Hdw.SetRegBits(&HA0, &H82, &H80)
                Hdw.SetRegBits(&HA0, &H4, &H4)
                EEI2CSpecial = True
                'This is needed because the standard eI2C.eAcknowledge is set 2us too high
            Case eI2C.eAcknowledge
                ' True when bit &H10 of &HB0 reads 0 while bits &H80 and &H4 are held low, that
                ' is, the device acknowledged.
                Hdw.SetRegBits(&HA0, &H84, 0)
                EEI2CSpecial = (Hdw.GetRegBits(&HB0, &H10) = 0)
                Hdw.SetRegBits(&HA0, &H84, &H4)
            Case eI2C.estop
                Hdw.SetRegBits(&HA0, &H86, &H84)
                Hdw.SetRegBits(&HA0, &H4, 0)
                Hdw.SetRegBits(&HA0, &H82, &H82)
                Hdw.SetRegBits(&HA0, &H4, &H4)
                EEI2CSpecial = True

            Case eI2C.eAckSensor
                ' Acknowledge and not-acknowledge differ only in bit &H2 of this first write,
                ' cleared for eAckSensor and set for eNAckSensor, before bit &H4 is pulsed.
                Hdw.SetRegBits(&HA0, &H86, &H84)
                Hdw.SetRegBits(&HA0, &H4, 0)
                Hdw.SetRegBits(&HA0, &H84, &H4)
                EEI2CSpecial = True

            Case eI2C.eNAckSensor
                Hdw.SetRegBits(&HA0, &H86, &H86)
                Hdw.SetRegBits(&HA0, &H4, 0)
                Hdw.SetRegBits(&HA0, &H84, &H4)
                EEI2CSpecial = True
            Case eI2C.ereset
                Dim i As Short
                ' Up to nine pulses are issued, stopping once bit &H10 reads nonzero; if it never
                ' does, i ends at 9 and the result is False.
                For i = 0 To 8
                    Hdw.SetRegBits(&HA0, &H84, 0)
                    If Hdw.GetRegBits(&HB0, &H10) <> 0 Then Exit For
                    Hdw.SetRegBits(&HA0, &H84, &H4)
                Next i
                EEI2CSpecial = (i <= 8)
                ' Runs whether or not the loop exited early, leaving bits &H80 and &H4 high.
                Hdw.SetRegBits(&HA0, &H84, &H4)
            Case Else
                EEI2CSpecial = False
        End Select
    End Function
	
    ''' <summary>
    ''' Packs buff(idx) through buff(idx + 7) into a byte, most significant first, with any nonzero
    ''' element counted as 1; {0,0,0,0,0,1,1,0} gives 6.
    ''' </summary>
    Private Function EEXGetByte(ByRef buff() As Short, ByRef idx As Short) As Byte
        Try
            Dim j As Short
            Dim b As Byte
            b = 0
            For j = 0 To 7
                If buff(idx + j) Then
                    b = b Or &H1
                Else
                    b = b And &HFE
                End If
                ' No shift follows the eighth bit, so it stays in bit 0; the And keeps b within a
                ' Byte.
                If j < 7 Then b = (b * 2I) And &HFFs
            Next j
            ' idx is ByRef and moves on by 8, which is why Execute resets b to 0 before each call
            ' on the 8-element rcv.
            idx = idx + &H8s
            EEXGetByte = b
        Catch ex As Exception
            ExceptionHandler("EEXGetByte", ex, ID)
            ' If idx + 7 runs past the buffer, the index error is reported and 0 is returned.
            EEXGetByte = 0
        End Try
    End Function
End Class

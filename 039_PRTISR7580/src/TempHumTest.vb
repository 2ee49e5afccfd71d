' Measures temperature and relative humidity from an SHTC1 sensor by bit-banging an I2C-style
' exchange through hardware register writes, and records both values once per test cycle. The host
' calls Initialize first to register the two result names, then Execute, which runs the
' measurement loop and routes any exception to ExceptionHandler. Each cycle writes fixed
' eight-element bit arrays framed by start, acknowledge and stop steps from EEI2CSpecial. It then
' reads bytes back into a shared eight-element buffer, which EEXGetByte packs into byte values.
' Results for a cycle are stored only if every checked acknowledge succeeded.
Option Strict Off
Option Explicit On

Imports PreampBaseNET
Imports System.Runtime.InteropServices

<ComVisible(True)> _
<ClassInterface(ClassInterfaceType.AutoDual)> _
Public Class TempHumTest
    Implements iPreampTest

    ''' <summary>
    ''' Returned by ID and passed to ExceptionHandler so that reported errors name this test.
    ''' </summary>
    Private mvarID As String = "Temp-Humid-SHTC1" 'Name of this test

#Region "Test Configuration"

    'Name of this test
    Public ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            Return mvarID
        End Get
    End Property

    'Initialize this test
    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        ' These exact strings must match the names passed to AddResult in SHTC1RunTest, or the
        ' results land under unregistered names.
        test.RegisterResult("HG Temperature (C)")
        test.RegisterResult("Humidity (%RH)")
    End Sub

#End Region

#Region "Test Execution"

    'Execute this test
    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        ' Errors that escape SHTC1RunTest are reported here instead of propagating to the caller.
        Try

            SHTC1RunTest(test)

        Catch ex As Exception
            ExceptionHandler("Execute", ex, Me.ID)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Late-bound test object; it supplies Cycles and colResults and receives one temperature and
    ''' one humidity result per cycle.
    ''' </summary>
    Public Sub SHTC1RunTest(ByVal test As Object)
        Dim bHI2CFirstWrite() As Short 'created array of variables
        Dim bHI2CSecondWrite() As Short
        Dim bHI2CThirdWrite() As Short
        Dim bHI2CFourthWrite() As Short
        Dim bHI2CFifthWrite() As Short
        Dim bHI2CSixthWrite() As Short
        Dim bHI2CSeventhWrite() As Short
        Dim bHI2CEighthWrite() As Short
        Dim tTemratureMin As Single 'Measurement values format
        Dim tTemratureMax As Single
        Dim tHumidityMin As Single
        Dim tHumidityMax As Single
        Dim tTemraturePure As Single
        Dim tTemraturePure_1 As Long
        Dim tTemraturePure_2 As Long
        Dim tHumidityPure_3 As Long
        Dim tHumidityPure_4 As Long
        Dim tHumidityPure As Single
        Dim tTemratureRH As Single
        Dim tHumidityRH As Single
        ' Receive buffer refilled by every SerialRead; EEXGetByte reads its eight elements, index
        ' 0 as the most significant bit.
        Dim bI2CVariables(7) As Short

        'Enter in 1st Bit-distrib o series of ones and zeros to input multi-ops
        ReDim bHI2CFirstWrite(7)
        bHI2CFirstWrite(0) = 1
        bHI2CFirstWrite(1) = 1
        bHI2CFirstWrite(2) = 1
        bHI2CFirstWrite(3) = 0
        bHI2CFirstWrite(4) = 0
        bHI2CFirstWrite(5) = 0
        bHI2CFirstWrite(6) = 0
        bHI2CFirstWrite(7) = 0

        'Enter in 2nd Bit-distrib o series of ones and zeros to input multi-ops
        ReDim bHI2CSecondWrite(7)
        bHI2CSecondWrite(0) = 1
        bHI2CSecondWrite(1) = 1
        bHI2CSecondWrite(2) = 1
        bHI2CSecondWrite(3) = 0
        bHI2CSecondWrite(4) = 0
        bHI2CSecondWrite(5) = 0
        bHI2CSecondWrite(6) = 0
        bHI2CSecondWrite(7) = 1

        'Enter in 3rd Bit-distrib o series of ones and zeros to input multi-ops
        ReDim bHI2CThirdWrite(7)
        bHI2CThirdWrite(0) = 0
        bHI2CThirdWrite(1) = 1
        bHI2CThirdWrite(2) = 1
        bHI2CThirdWrite(3) = 1
        bHI2CThirdWrite(4) = 1
        bHI2CThirdWrite(5) = 0
        bHI2CThirdWrite(6) = 0
        bHI2CThirdWrite(7) = 0

        'Enter in 4th Bit-distrib o series of ones and zeros to input multi-ops
        ReDim bHI2CFourthWrite(7)
        bHI2CFourthWrite(0) = 0
        bHI2CFourthWrite(1) = 1
        bHI2CFourthWrite(2) = 1
        bHI2CFourthWrite(3) = 0
        bHI2CFourthWrite(4) = 0
        bHI2CFourthWrite(5) = 1
        bHI2CFourthWrite(6) = 1
        bHI2CFourthWrite(7) = 0

        'Enter in 5th Bit-distrib o series of ones and zeros to input multi-ops
        ReDim bHI2CFifthWrite(7)
        bHI2CFifthWrite(0) = 1
        bHI2CFifthWrite(1) = 0
        bHI2CFifthWrite(2) = 0
        bHI2CFifthWrite(3) = 0
        bHI2CFifthWrite(4) = 0
        bHI2CFifthWrite(5) = 0
        bHI2CFifthWrite(6) = 0
        bHI2CFifthWrite(7) = 0

        'Enter in 6th Bit-distrib o series of ones and zeros to input multi-ops
        ReDim bHI2CSixthWrite(7)
        bHI2CSixthWrite(0) = 0
        bHI2CSixthWrite(1) = 1
        bHI2CSixthWrite(2) = 0
        bHI2CSixthWrite(3) = 1
        bHI2CSixthWrite(4) = 1
        bHI2CSixthWrite(5) = 1
        bHI2CSixthWrite(6) = 0
        bHI2CSixthWrite(7) = 1

        'Enter in 7th Bit-distrib o series of ones and zeros to input multi-ops
        ReDim bHI2CSeventhWrite(7)
        bHI2CSeventhWrite(0) = 1
        bHI2CSeventhWrite(1) = 1
        bHI2CSeventhWrite(2) = 1
        bHI2CSeventhWrite(3) = 0
        bHI2CSeventhWrite(4) = 1
        bHI2CSeventhWrite(5) = 1
        bHI2CSeventhWrite(6) = 1
        bHI2CSeventhWrite(7) = 1

        'Enter in 8th Bit-distrib o series of ones and zeros to input multi-ops
        ReDim bHI2CEighthWrite(7)
        bHI2CEighthWrite(0) = 1
        bHI2CEighthWrite(1) = 1
        bHI2CEighthWrite(2) = 0
        bHI2CEighthWrite(3) = 0
        bHI2CEighthWrite(4) = 1
        bHI2CEighthWrite(5) = 0
        bHI2CEighthWrite(6) = 0
        bHI2CEighthWrite(7) = 0

        ' Each bit array holds one 0 or 1 per element and is passed whole to Hdw.SerialWrite.
        Try
            'Temperature Min/Max Limits in (C)
            tTemratureMin = -45
            ' Despite the names, these are not range checks: Min is the offset and Max the span in
            ' the conversion formulas below, so -45 and 175 give the -45..130 C output scale.
            tTemratureMax = 175
            'Humidity Min/Max Limits in (%RH)
            tHumidityMin = 0
            tHumidityMax = 100
            'Disables level sensors
            Hdw.MiscIO(2S)

            ' One full measurement per cycle; the cycle number is stored with each result.
            For CycleIdx As Short = 1 To test.Cycles
                ' Reset each cycle so one failed acknowledge affects only that cycle's results.
                Dim bAcked As Boolean = True
                'Disable buff board
                qst.HSABuffBoardParams.SetRegBits(1, &H4000, 1)
                'set-up the Start state
                '*********************************************************
                'Input unique Temp code here!!!
                '*********************************************************
                EEI2CSpecial(Main.eI2C.estart)
                Hdw.SerialWrite(bHI2CFirstWrite)
                ' The call sits on the left of a non-short-circuit And, so the acknowledge
                ' clocking always runs even after an earlier failure; putting bAcked first with
                ' AndAlso would skip bus steps.
                bAcked = EEI2CSpecial(Main.eI2C.eAcknowledge) And bAcked
                Hdw.SerialWrite(bHI2CFifthWrite)
                bAcked = EEI2CSpecial(Main.eI2C.eAcknowledge) And bAcked
                Hdw.SerialWrite(bHI2CSixthWrite)
                bAcked = EEI2CSpecial(Main.eI2C.eAcknowledge) And bAcked

                '*********************************************************
                'Input Temp calib times!!!
                '*********************************************************
                EEI2CSpecial(Main.eI2C.estop)
                EEI2CSpecial(Main.eI2C.estart)
                Hdw.SerialWrite(bHI2CFirstWrite)
                bAcked = EEI2CSpecial(Main.eI2C.eAcknowledge) And bAcked
                Hdw.SerialWrite(bHI2CSeventhWrite)
                bAcked = EEI2CSpecial(Main.eI2C.eAcknowledge) And bAcked
                Hdw.SerialWrite(bHI2CEighthWrite)
                bAcked = EEI2CSpecial(Main.eI2C.eAcknowledge) And bAcked
                ' Fixed pause after the command, giving the sensor time to finish before the read
                ' starts.
                gTimer.Wait(0.7)
                EEI2CSpecial(Main.eI2C.estart)
                Hdw.SerialWrite(bHI2CSecondWrite)
                bAcked = EEI2CSpecial(Main.eI2C.eAcknowledge) And bAcked
                ' Each byte read is followed by an acknowledge from this side so the sensor keeps
                ' sending.
                Hdw.SerialRead(bI2CVariables)
                EEI2CSpecial(Main.eI2C.eAckSensor)
                Dim quadaddrp1 As Short
                quadaddrp1 = 0
                tTemraturePure_1 = EEXGetByte(bI2CVariables, quadaddrp1)
                Hdw.SerialRead(bI2CVariables)
                EEI2CSpecial(Main.eI2C.eAckSensor)
                quadaddrp1 = 0
                tTemraturePure_1 = EEXGetByte(bI2CVariables, quadaddrp1)
                Hdw.SerialRead(bI2CVariables)
                EEI2CSpecial(Main.eI2C.eAckSensor)
                EEI2CSpecial(Main.eI2C.estop)
                EEI2CSpecial(Main.eI2C.estart)
                '*********************************************************
                'Input unique Hum code here!!!
                '*********************************************************
                Hdw.SerialWrite(bHI2CFirstWrite)
                bAcked = EEI2CSpecial(Main.eI2C.eAcknowledge) And bAcked
                Hdw.SerialWrite(bHI2CThirdWrite)
                bAcked = EEI2CSpecial(Main.eI2C.eAcknowledge) And bAcked
                Hdw.SerialWrite(bHI2CFourthWrite)
                bAcked = EEI2CSpecial(Main.eI2C.eAcknowledge) And bAcked
                gTimer.Wait(0.7)
                EEI2CSpecial(Main.eI2C.estart)
                Hdw.SerialWrite(bHI2CSecondWrite)
                EEI2CSpecial(Main.eI2C.eNAckSensor)
                gTimer.Wait(0.7)
                EEI2CSpecial(Main.eI2C.estart)
                Hdw.SerialWrite(bHI2CSecondWrite)
                bAcked = EEI2CSpecial(Main.eI2C.eAcknowledge) And bAcked
                Hdw.SerialRead(bI2CVariables)
                EEI2CSpecial(Main.eI2C.eAckSensor)
                Dim quadaddrp2 As Short
                quadaddrp2 = 0
                ' The temperature value is built from the first two bytes of this read sequence:
                ' high byte times 256 plus the next byte, giving 0 to 65535 in a Long.
                tTemraturePure_1 = EEXGetByte(bI2CVariables, quadaddrp2)
                ' quadaddrp2 is reset to 0 before each EEXGetByte because every SerialRead refills
                ' the same buffer from index 0.
                tTemraturePure_1 = tTemraturePure_1 * 256
                Hdw.SerialRead(bI2CVariables)
                EEI2CSpecial(Main.eI2C.eAckSensor)
                quadaddrp2 = 0
                tTemraturePure_2 = EEXGetByte(bI2CVariables, quadaddrp2)
                Hdw.SerialRead(bI2CVariables)
                EEI2CSpecial(Main.eI2C.eAckSensor)
                Hdw.SerialRead(bI2CVariables)
                EEI2CSpecial(Main.eI2C.eAckSensor)
                Dim quadaddrp3 As Short
                quadaddrp3 = 0
                ' The fourth and fifth bytes form the humidity value the same way; the third byte
                ' read just before is not used.
                tHumidityPure_3 = EEXGetByte(bI2CVariables, quadaddrp3)
                tHumidityPure_3 = tHumidityPure_3 * 256
                Hdw.SerialRead(bI2CVariables)
                EEI2CSpecial(Main.eI2C.eAckSensor)
                quadaddrp3 = 0
                tHumidityPure_4 = EEXGetByte(bI2CVariables, quadaddrp3)
                Hdw.SerialRead(bI2CVariables)
                ' The last byte is answered with a not-acknowledge and then a stop, ending the
                ' transfer.
                EEI2CSpecial(Main.eI2C.eNAckSensor)
                EEI2CSpecial(Main.eI2C.estop)

                'Re-enable buff board
                qst.HSABuffBoardParams.SetRegBits(1, &H4000, 0)
                '**************************************************************************
                tTemraturePure = tTemraturePure_1 + tTemraturePure_2
                ' Example: bytes 102 and 102 give 102*256+102 = 26214 for temperature, and
                ' 175*26214/65536 ≈ 70.0, so the result is -45+70 = 25.0 C.
                tHumidityPure = tHumidityPure_3 + tHumidityPure_4
                'Finally calculating the Temp
                tTemratureRH = tTemratureMin + tTemratureMax * tTemraturePure / 65536
                'Finally calculating the hum
                tHumidityRH = tHumidityMin + tHumidityMax * tHumidityPure / 65536

                ' If any checked acknowledge in this cycle read as failed, both results are
                ' dropped for the cycle rather than stored.
                If bAcked Then
                    test.colResults.Item(1).AddResult("HG Temperature (C)", tTemratureRH, CycleIdx)
                    test.colResults.Item(1).AddResult("Humidity (%RH)", tHumidityRH, CycleIdx)
                End If

            Next CycleIdx

        Catch ex As Exception
            ExceptionHandler("SHTC1RunTest", ex, Me.ID)
        Finally
            ' Runs even after an exception, so MiscIO returns to 0 whichever way the loop ends.
            Hdw.MiscIO(0S)
        End Try
    End Sub

    ''' <summary>
    ''' Drives one bus step by setting bits in register &amp;HA0. Only the acknowledge and reset
    ''' steps read register &amp;HB0 and can return False; the other known steps always return True,
    ''' and an unknown state returns False.
    ''' </summary>
    Private Function EEI2CSpecial(ByRef State As Main.eI2C) As Boolean
        Select Case State
            Case Main.eI2C.estart
                ' The order of these six writes is the start sequence; changing it changes the
                ' waveform the sensor sees.
                Hdw.SetRegBits(&HA0, &H86, &H82)
                Hdw.SetRegBits(&HA0, &H4, &H4)
                Hdw.SetRegBits(&HA0, &H4, &H0)
                Hdw.SetRegBits(&HA0, &H82, &H82)
                Hdw.SetRegBits(&HA0, &H82, &H80)
                Hdw.SetRegBits(&HA0, &H4, &H4)
                EEI2CSpecial = True

            Case Main.eI2C.eAcknowledge
                Hdw.SetRegBits(&HA0, &H84, &H0)
                ' Samples bit &H10 of register &HB0 while &H4 is cleared; a 0 there counts as
                ' acknowledged.
                EEI2CSpecial = (Hdw.GetRegBits(&HB0, &H10) = 0)
                Hdw.SetRegBits(&HA0, &H84, &H4)

            Case Main.eI2C.estop
                Hdw.SetRegBits(&HA0, &H86, &H84)
                Hdw.SetRegBits(&HA0, &H4, &H0)
                Hdw.SetRegBits(&HA0, &H82, &H82)
                Hdw.SetRegBits(&HA0, &H4, &H4)
                EEI2CSpecial = True

            ' Differs from eNAckSensor only in the value written under mask &H86 (&H84 here, &H86
            ' there), which decides acknowledge versus not-acknowledge after a byte read.
            Case Main.eI2C.eAckSensor
                Hdw.SetRegBits(&HA0, &H86, &H84)
                Hdw.SetRegBits(&HA0, &H4, &H0)
                Hdw.SetRegBits(&HA0, &H84, &H4)
                EEI2CSpecial = True

            Case Main.eI2C.eNAckSensor
                Hdw.SetRegBits(&HA0, &H86, &H86)
                Hdw.SetRegBits(&HA0, &H4, &H0)
                Hdw.SetRegBits(&HA0, &H84, &H4)
                EEI2CSpecial = True

            Case Main.eI2C.ereset
                Dim i As Short
                ' Pulses up to nine times and stops early as soon as bit &H10 reads nonzero.
                For i = 0 To 8
                    Hdw.SetRegBits(&HA0, &H84, &H0)
                    If Hdw.GetRegBits(&HB0, &H10) <> 0 Then Exit For
                    Hdw.SetRegBits(&HA0, &H84, &H4)
                Next
                ' A completed For leaves i at 9, so True means the bit went nonzero within the
                ' nine pulses and False means it never did.
                EEI2CSpecial = (i <= 8)

                Hdw.SetRegBits(&HA0, &H84, &H4)

            Case Else
                EEI2CSpecial = False
        End Select
    End Function

    ''' <summary>
    ''' Packs eight buffer elements starting at idx into one byte, most significant bit first; any
    ''' nonzero element counts as 1.
    ''' </summary>
    Private Function EEXGetByte(ByRef buff() As Short, ByRef idx As Short) As Byte
        Try
            Dim bit As Short
            Dim value As Byte

            value = 0
            bit = 0

            ' Example: elements 1,0,0,0,0,0,0,1 shift the first 1 up seven places to 128, then OR
            ' in the last 1, giving 129.
            For bit = 0 To 7
                If buff(idx + bit) <> 0 Then
                    value = value Or 1
                Else
                    value = value And Not 1
                End If
                ' No shift after the last bit, otherwise the final bit would move out of bit 0.
                If (bit < 8 - 1) Then
                    value = (value * 2) And &HFF
                End If
            Next bit

            ' idx is ByRef, so the caller's index moves to the next byte; with the eight-element
            ' buffer only idx 0 stays in range.
            idx = idx + 8
            EEXGetByte = value

        Catch ex As Exception
            ExceptionHandler("EEXGetByte", ex, Me.ID)
            ' Nothing converts to 0 for Byte, so an index out of range is reported and then read
            ' as a zero byte.
            Return Nothing
        End Try
    End Function

#End Region

End Class

Option Explicit On
Imports PreampBaseNET
Imports Quasi97
Public Class FIFOCheck
    Implements iPreampTest
    ''' <summary>
    ''' Sized by GenerateTriangleWave and filled by CaptureWaveform, so the wave must be generated
    ''' before each capture.
    ''' </summary>
    Dim Fieldbuf() As Double
    Dim VoltBuf() As Single
    Const REVERSE As Int16 = 1S
    Dim FieldPolarity As Int16
    Dim st, sf, inc As Double
    Dim Symmetrical As Int16
    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        Dim Volts, Field, IscTolerance As Single
        ' These locals hide the fields of the same name. GenerateTriangleWave stores into the
        ' fields.
        Dim FieldPolarity As Int16
        Dim Symmetrical As Int16
        Dim Pass As Boolean = True
        Dim i, cycle As Int16
        Dim FieldBuff() As Double
        Symmetrical = REVERSE
        FieldPolarity = 1S

        IscTolerance = 0.15
        With CurHdw
            For cycle = 1S To test.Cycles
                Pass = True
                GenerateTriangleWave(-700.0, 700.0, 1, Symmetrical, FieldPolarity)
                ReDim FieldBuff(UBound(Fieldbuf))
                CaptureWaveform(Fieldbuf, VoltBuf, 10)
                For i = 1S To UBound(Fieldbuf)
                    ' Each field point is paired with the voltage sample before it, so Fieldbuf(0)
                    ' is never compared.
                    Volts = CSng((VoltBuf(i - 1)) * 2 * 3.3696682464454977)
                    Field = CSng(Fieldbuf(i) / .FieldGain / .FieldDacGain)
                    ' Only magnitudes are compared, so a sign flip from polaritySign or Polarity does not
                    ' fail the check. The window is plus or minus IscTolerance.
                    If (Math.Abs(Field) > (Math.Abs(Volts) + IscTolerance)) Or (Math.Abs(Field) < (Math.Abs(Volts) - IscTolerance)) Then Pass = False
                Next
                ' CShort(True) is -1, so the recorded result is 1 for pass and 0 for fail.
                test.colResults.Item(1).AddResult("FIFO Check", CShort(Pass) * -1%, cycle)
            Next
        End With
    End Sub
    Private Sub WriteFIFO(ByRef buff() As Double)
        Try
            Dim fieldWord() As Short
            Dim fieldv As Double
            Dim i As Int16
            Const dacperquartet As Double = 0.0012207031250000000

            Dim polaritySign As Int16
            With CurHdw
                ' A FieldPolarity of 1 inverts the sign of every word.
                If .FieldPolarity = 1 Then
                    polaritySign = -1
                Else
                    polaritySign = 1
                End If

                ReDim fieldWord(UBound(buff))
                For i = 0 To UBound(buff)
                    fieldv = buff(i) / .FieldGain / .FieldDacGain * polaritySign
                    ' For example, fieldv = 1.0 gives 1.0 / 0.001220703125 = 819.2, stored as 819.
                    ' CShort throws OverflowException beyond plus or minus 32767, before the clamp
                    ' below runs. The Catch reports it and nothing is written.
                    fieldWord(i) = CShort(fieldv / dacperquartet)
                    'prevent overflow
                    If fieldWord(i) > 8191 Then fieldWord(i) = 8191
                    If fieldWord(i) < -8191 Then fieldWord(i) = -8191
                    ' Keeps 14 bits of the two's-complement value, so -1 becomes &H3FFF.
                    fieldWord(i) = CShort(fieldWord(i) And &H3FFF)
                Next
                .SetRegBits(&H30S, &H10S, &H10S)   ' disable WrData
                .SetRegBits(&H30S, &H10S, 0)        ' enable writes to field register
                ' Only the last word has bit 15 set.
                fieldWord(UBound(fieldWord)) = fieldWord(UBound(fieldWord)) Or &H8000S
                .SetRegBlock(&H20S, fieldWord, 5)      'transfer data to reg. 4
            End With
        Catch ex As Exception
            ExceptionHandler(ex, "QST2001:WriteFIFO")
        End Try
    End Sub
    'This is a copy of the capturewaveform from iuq for Q values.
    Private Sub CaptureWaveform(ByRef Fieldbuf() As Double, ByRef VoltBuf() As Single, ByVal Avg As Short)
        Try
            Dim MaxAdcCode As Integer
            Dim ADCLSB As Double
            Dim i, j As Integer
            Dim FifoReadI As Short
            Dim TempV As Double
            Dim Polarity As Short
            Dim AdcRaw() As Short
            Dim AdcpulseRead, AdcPulseWrite As Short
            Dim j2 As Integer
            Dim VoltBufR() As Double
            With CurHdw
                MaxAdcCode = .MeasADCSteps
                ADCLSB = .MeasADCRes

                .AdjustOffset()
                ' Below is a bit of a bomb.  Settling time is time after command is given.  It is not settling time
                ' of the DAC.  This means that ADC is conerting on a previous pulse. Adjustment Id.CurHdw.MeasADCConvertTime
                ' below is a correction for this settling problem and is not due to ADC conversion rate problem as it
                ' might appear looking the code.
                CurHdw.SetField(1, CSng(Fieldbuf(0)))

                .SetRegBits(&H30S, &H80S, &H80S)   'clear errors

                ' Number of leading samples per point that are discarded. Avg grows by the same
                ' amount, so the requested number of samples is still averaged. With Avg = 10 and
                ' AdcpulseRead = 3, Avg becomes 13 and samples 3 to 12 of each block are averaged.
                AdcpulseRead = CShort(.MagnetResp / 1000 / (((.MeasADCConvertTime) / 1000000) + ((.GetADCSettleTime) / 10000000)) + 0.5)
                Avg = Avg + AdcpulseRead

                ' Holds one block of Avg raw samples for each of the UBound + 1 field points.
                ReDim VoltBufR(((UBound(Fieldbuf)) * Avg) + Avg)
                .SetRegBits(&H6S, &H8000S, 0)       'reset adc read/write pointers
                ReDim AdcRaw(((UBound(Fieldbuf)) * Avg) + Avg)
                .SetRegBits(&H6S, &H7S, &H4S)               'set adc FIFO offset
                .SetRegBits(&H6S, &H200S, &H200S)          'enable sample counter/fifo
                .SetRegBits(&H6S, &H2000S, 0)
                .SetRegBits(&H30S, &H20S, &H20S)           'trigger the capture
                AdcPulseWrite = 0
                FifoReadI = 1
                .SetRegBits(&H30S, 8S, 8S)            'start sequencer
                .SetRegBits(&H30S, 8S, 0)       'clear start sequencer
                'watch signals to pace 

                qst.PatGenBoardParameters.SampleCounter = CByte(Avg - 1S)
                qst.PatGenBoardParameters.DelayCounterNew = CShort(.GetADCSettleTime)
                .SetRegBits(&H30, 5, 5)              '   Tell the sequencer to finish acquiring data 
                .GetRegBlock(&H5S, AdcRaw, 30)   'Transfer data from adc data reg to voltage buffer
                .SetRegBits(&H30, 5, 0)              '   Acknowledge the Acquire request

                j = 0
                TempV = 0

                For i = AdcPulseWrite To UBound(AdcRaw) - 1 Step FifoReadI
                    AdcRaw(i) = CShort((AdcRaw(i)) And (MaxAdcCode - 1))
                    ' Sign-extends a code with the half-scale bit set. For example, with
                    ' MaxAdcCode = 4096, code 4095 becomes -1.
                    If CBool(AdcRaw(i) And CShort(MaxAdcCode \ 2)) Then AdcRaw(i) = CShort(AdcRaw(i) - MaxAdcCode)
                    VoltBufR(j) = AdcRaw(i) / ADCLSB
                    If Math.Abs(VoltBufR(j)) > TempV Then
                        TempV = VoltBufR(j)
                    End If
                    j += 1
                Next
                j2 = 0
                ' A negative bias on the MR channel negates every averaged voltage.
                If .GetBias(.MRChannel) < 0 Then
                    Polarity = -1
                Else
                    Polarity = 1
                End If
                For i = 0 To UBound(VoltBufR) - 1 Step Avg
                    VoltBuf(j2) = 0
                    For j = AdcpulseRead To Avg - 1
                        VoltBuf(j2) = VoltBuf(j2) + CSng(VoltBufR(i + j))
                    Next
                    VoltBuf(j2) = VoltBuf(j2) / (Avg - AdcpulseRead)
                    VoltBuf(j2) = VoltBuf(j2) * Polarity
                    j2 += 1
                Next

            End With
        Catch ex As Exception
            ' Errors are reported and not rethrown. VoltBuf keeps whatever was written before the
            ' failure.
            ExceptionHandler(ex, "QST2001:RunTest")
        End Try
    End Sub
    'The generate traiangle wave used to be in the hardware layer. Moved to this test
    Private Sub GenerateTriangleWave(ByVal SweepFrom As Single, ByVal SweepTo As Single, ByVal SweepInc As Single, ByVal SweepSymmetrical As Int16, ByRef SweepFieldPolarity As Int16)
        'sweepfrom - where the sweep starts, the mag component of the triangle wave  (should be <0)
        'sweepto - where the sweep ends the mag component of the same wave (should be >0)
        'sweepinc - the triangle wave step size (mag component)
        'sweepSymmetrical - true for magnet controlled sweep, false for coil controled sweep
        'the traiangle wave would normally be sweepfrom..0..sweepto..0..sweepfrom for a symmetrical sweep,
        'or for non symmetrical sweepfrom..sweepto..sweepfrom
        'sweepFieldPolarity indicates the field direction that the sweep is starting.
        'the numeric value is unimportant, left over from protype. (should be 1 or -1)

        Dim Field As Double
        Dim Vf As Double

        Try

            Dim index, numpoints As Integer
            Dim Count As Int16
            Dim qst As Quasi97.QST2001Plus = Main.CurHdw
            ' Any nonzero SweepSymmetrical selects the three-segment 0..max..-max..0 sweep.
            ' Otherwise two segments run from SweepFrom to SweepTo and back.
            If SweepSymmetrical Then
                '             number of points in a triangle wave
                numpoints = CInt(Math.Abs(SweepFrom * 2 / SweepInc) + 1) * 2
            Else
                '             number of points in a triangle wave
                numpoints = CInt(Math.Abs((SweepTo - SweepFrom) / SweepInc) + 1) * 2
            End If

            ' For Execute's sweep (-700 to 700, step 1, symmetrical), numpoints = (1400 + 1) * 2 =
            ' 2802. The segments give 701 + 1401 + 700 = 2802 points at indices 0 to 2801, and the
            ' closing zero fills index 2802.
            ReDim Fieldbuf(numpoints)
            ReDim VoltBuf(numpoints)

            Count = 0
            index = 0
            Do
                If SweepSymmetrical Then
                    If (Count = 3S) Then Exit Do
                    Select Case Count
                        Case 0S
                            sf = 0.0
                            st = Math.Abs(SweepFrom)
                            inc = SweepInc
                        Case 1
                            ' After a For loop Vf is one step past st, so subtracting inc restarts
                            ' at the last value. Each turning point is therefore stored twice.
                            sf = Vf - inc
                            st = -Math.Abs(SweepFrom)
                            inc = -SweepInc
                        Case 2S
                            sf = Vf - inc
                            st = -SweepInc
                            inc = +SweepInc
                    End Select
                Else
                    If (Count = 2S) Then Exit Do

                    Select Case Count
                        Case 0S
                            sf = SweepFrom
                            st = SweepTo
                            inc = SweepInc
                            'waveform Going up
                        Case 1S
                            sf = Vf - inc

                            st = SweepFrom
                            inc = -SweepInc
                    End Select
                End If
                For Vf = sf To st Step inc
                    Field = Vf / qst.FieldGain
                    'prevent truncaction propogation
                    Field = CInt(Field / qst.FieldDacRes) * qst.FieldDacRes
                    Fieldbuf(index) = CDbl(Field * qst.FieldGain)
                    index += 1
                Next
                Count += 1S
            Loop
            'last point is zero
            Field = 0 / qst.FieldGain
            'prevent truncation propagation
            Field = CInt(Field / qst.FieldDacRes) * qst.FieldDacRes
            Fieldbuf(index) = CDbl(Field * qst.FieldGain)

            ' Stores the sweep parameters in the fields after generation, overwriting the
            ' per-segment values.
            sf = SweepFrom
            st = SweepTo
            inc = SweepInc
            Symmetrical = SweepSymmetrical
            FieldPolarity = SweepFieldPolarity
            WriteFIFO(Fieldbuf)						'now write the numbers to the FIFO
        Catch ex As Exception
            ExceptionHandler(ex, "TransferFunctionTest:GenerateTriangleWave")
        End Try
    End Sub

#Region " Test Interface "
#Region " ID property "
    ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            Return "FIFO Check"
        End Get
    End Property

#End Region
    Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        test.RegisterResult("FIFO Check")

    End Sub
#End Region
End Class

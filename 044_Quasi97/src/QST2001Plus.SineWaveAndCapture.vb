Imports System.Runtime.InteropServices
Imports NLog
Imports Quasi97.modMain

Partial Public Class QST2001Plus

#Region "Declarations"

    Private ft As Short
    Private fu As Single
    Private fv As Single
    Private fw As Single
    Private fx As Short
    Private fy As Short
    Private fz As Single
    Private ga As Single
    Private gb As Single
    Private gc As Short
    Private gd As Short

#End Region

#Region "Properties"

    Public ReadOnly Property GetHandle As Object
        Get
            Return Me
        End Get
    End Property

#End Region

#Region "Functions Subs"

#Region "TransferFunctionTest"


    ' Extract only waveform R at selected location (tuning).
    ' trace buffer must contain tuning traces only
    ' hstep must be the same as the tsplitmeasSpeed parameter

    ' extract ave. R and delay R. target

    <Obsolete("This function has been unused and untested")>
    Public Sub ExtractWaveformRMS(ByRef VoltBuf() As Double, ByRef pdBuffer(,) As Single) Implements iQST2001Plus.ExtractWaveformRMS
        Try
            Dim Delay As Short
            Dim i, x As Integer
            Dim index As Integer
            Dim hstep As Short
            Dim range As Short

            Delay = 0
            hstep = 1
            range = hstep
            index = 0

            ' With hstep 1, range 1 and Delay 0, each output is pdBuffer(MRChannel, i) divided by
            ' 1. VoltBuf therefore needs at least GetUpperBound(1) elements.
            For i = 0 To pdBuffer.GetUpperBound(1) - 1 Step hstep
                VoltBuf(index) = 0
                For x = Delay To range - 1
                    VoltBuf(index) += pdBuffer(MRChannel, i + x)
                Next x

                ' range - Delay must stay nonzero; here it is 1.
                VoltBuf(index) = VoltBuf(index) / (range - Delay)
                index = index + 1
            Next

        Catch ex As Exception
            ExceptionHandler("extractWaveformRMS ", ex, ErrModID)
        End Try


    End Sub

#End Region

    ''' <summary>
    '''  Arrays for measurement bias test ... delay value must be less than flux time
    ''' </summary>
    ''' <param name="Cycles"></param>
    ''' <param name="Field"></param>
    ''' <param name="FrequencyHz"></param>
    ''' <param name="phase">180.0 for current sensor output</param>
    ''' <param name="SweepFieldPolarity"></param>
    ''' <remarks></remarks>
    <Obsolete("The function has not been used nor tested")>
    Public Sub GenerateSineWaveNew(ByVal Cycles As Integer, ByVal Field As Single, ByVal FrequencyHz As Single, ByVal phase As Object, ByVal SweepFieldPolarity As Short) Implements iQST2001Plus.GenerateSineWaveNew
    End Sub

    'moved 10/15/2010 from SolutionsForm
    ''' <summary>
    ''' Generate Level for Temp tracking control
    ''' </summary>
    ''' <param name="FldBuf">Field Buffer</param>
    ''' <param name="Samples">Number of Points</param>
    ''' <param name="Field">Target field</param>
    ''' <param name="SweepFieldPolarity">Polarity</param>
    ''' <param name="PreField">PreField</param>
    ''' <param name="PreFieldSamples">PreFieldSample</param>
    ''' <remarks></remarks>
    <Obsolete>
    Public Sub GenerateLevelTemp(ByRef FldBuf() As Double, Samples As Integer, Field As Single, SweepFieldPolarity As Short, PreField As Single, PreFieldSamples As Integer) Implements iQST2001Plus.GenerateLevelTemp
        Try
            Dim NumSamples As Integer
            Dim Volt As Single ' temp max = 327, so Singles is ok
            Dim temp() As Double
            Dim FieldOff As Single
            Dim FieldGn As Double
            Dim FieldDacRs As Double
            Dim FvalF As Double
            Dim i, j As Integer
            FieldOff = FieldOffset 'FieldOffset
            FieldGn = FieldGain 'FieldGain
            FieldDacRs = FieldDacRes 'FieldDacRes
            FvalF = Field - FieldOff
            j = 0
            ' Example: 100 samples with 10 pre-field samples give 112 points. The first loop fills
            ' 0..9 and the second fills 10..111, so every element is written.
            NumSamples = Samples + 2 + PreFieldSamples ' points
            ReDim FldBuf(NumSamples - 1)
            ReDim temp(NumSamples - 1)
            SetArray(temp, FvalF)
            For i = 0 To PreFieldSamples - 1
                Volt = PreField - FieldOff
                Volt = Volt / FieldGn / FieldDacGain
                '  convert to dac data
                Volt = CInt(Volt / FieldDacRs) * FieldDacRs
                ' convert from ideal hdw values back into software
                FldBuf(j) = Volt * FieldGn * FieldDacGain + FieldOff
                j += 1
            Next
            ' The main level comes from temp rather than from Field directly. CShort limits the
            ' step count to -32768..32767; a larger count throws and ends in the handler with
            ' FldBuf partly filled.
            For i = PreFieldSamples To NumSamples - 1
                Volt = temp(i) / FieldGn / FieldDacGain
                '  convert to dac data
                Volt = CShort(Volt / FieldDacRs) * FieldDacRs
                ' convert from ideal hdw values back into software
                FldBuf(j) = Volt * FieldGn * FieldDacGain + FieldOff
                j += 1
            Next

            ' need to update hardware ... changed 1.13.2000

            ft = SweepFieldPolarity
            WriteFIFO(FldBuf) ' was 1 changed to polarity byte 1.13.2000
        Catch ex As Exception
            ExceptionHandler("GenerateLevelTemp", ex, ErrModID)
        End Try
    End Sub

#Region "GenerateSineWave"
    ' Plot a built-in function
    ' fix field buffer errors: 4/29/2001


    <Obsolete>
    Public Sub GenerateSineWave(ByVal SweepFrom As Single, SweepTo As Single, SweepInc As Single, SweepSymmetrical As Boolean, SweepFieldPolarity As Short) Implements iQST2001Plus.GenerateSineWave
        Try
            Dim x As Short
            Dim j As Short
            Dim Points As Integer
            Dim Aa As Single
            Dim phase As Single
            Dim i As Integer
            Dim value As Single
            Dim FieldOff As Single
            Dim FieldGn As Double
            Dim FieldDacRs As Double

            FieldOff = FieldOffset 'FieldOffset
            FieldGn = FieldGain 'FieldGain
            FieldDacRs = FieldDacRes 'FieldDacRes
            ' Example: a symmetrical sweep from -100 in steps of 10 gives (20 + 1) * 2 = 42
            ' points. A SweepInc of 0 makes the quotient infinite, CInt throws, and the handler
            ' takes over.
            If SweepSymmetrical <> 0 Then
                Points = CInt(Math.Abs(SweepFrom * 2 / SweepInc) + 1) * 2
            Else
                ' Example: a sweep from 0 to 100 in steps of 10 gives (10 + 1) * 2 = 22 points.
                Points = CInt(Math.Abs((SweepTo - SweepFrom) / SweepInc) + 1) * 2
            End If

            ' The buffer gets Points + 1 elements. The loop fills indices 0 to Points - 1, and the
            ' last slot takes the default field. If AbortTest ends the loop early, the default
            ' field lands at the abort index and later elements stay 0.
            ReDim FieldBuf(Points)
            x = 0
            i = 0

            If SweepSymmetrical <> 0 Then
                fv = SweepFrom
                fu = SweepTo
                fw = SweepInc
            Else
                Select Case x
                    Case 0
                        fv = SweepFrom
                        fu = SweepTo
                        fw = SweepInc
                    Case 1
                        fv = Aa - fw
                        fu = SweepFrom
                        fw = -SweepInc
                End Select
            End If

            If x < 2 Then
                ' j is a Short, so more than 32768 points overflows the counter and ends in the
                ' handler.
                For j = 0 To Points - 1
                    ' Only symmetrical sweeps set phase; otherwise it keeps its initial 0. Here
                    ' SweepTo is the amplitude, one full sine period spans Points samples, and
                    ' 6.2832 approximates 2 pi.
                    If SweepSymmetrical <> 0 Then
                        phase = CSng(fu * Math.Sin(j * 6.2832 / Points))
                    End If

                    ' Rounding to a whole number of DAC steps leaves only values the DAC can
                    ' produce. For example, 1.234 with a 0.01 step becomes 1.23. CInt rounds
                    ' halves to the even step.
                    value = phase - FieldOff
                    value = value / FieldGn
                    '  convert to dac data
                    value = CInt(value / FieldDacRs) * FieldDacRs


                    If Quasi.AbortTest Then Exit For
                    ' convert from ideal hdw values back into software
                    FieldBuf(i) = value * FieldGn + FieldOff

                    i = i + 1

                Next
            End If

            value = SysParams.DefaultField / FieldGain
            value = CInt(value / FieldDacRes) * FieldDacRes
            FieldBuf(i) = value * FieldGain

            fv = SweepFrom
            fu = SweepTo
            fw = SweepInc
            ' CShort of a Boolean gives -1 for True and 0 for False.
            fx = CShort(SweepSymmetrical)
            fy = SweepFieldPolarity

            WriteFIFO(FieldBuf) ' polarity overwites first data elem, and not used


        Catch ex As Exception
            ExceptionHandler("TransferFunctionTest:GenerateSineWave", ex, ErrModID)
        End Try


    End Sub

    <Obsolete>
    Public Sub GenerateSquareWave(ByVal SweepFrom As Single, SweepTo As Single, SweepInc As Single, SweepSymmetrical As Boolean, SweepFieldPolarity As Short) Implements iQST2001Plus.GenerateSquareWave
        Dim phase As Single
        Dim Aa As Single
        Dim i As Integer
        Dim value As Single
        Dim j, x As Short
        Dim Points As Integer

        Dim FieldOff As Single
        Dim FieldGn As Double
        Dim FieldDacRs As Double

        FieldOff = FieldOffset 'FieldOffset
        FieldGn = FieldGain 'FieldGain
        FieldDacRs = FieldDacRes 'FieldDacRes
        Try

            ' Same point count rule as GenerateSineWave.
            If SweepSymmetrical <> 0 Then
                ' assumed symmetrical means start at negative sweepfirst
                Points = CInt(Math.Abs(SweepFrom * 2 / SweepInc) + 1) * 2
            Else
                Points = CInt(Math.Abs((SweepTo - SweepFrom) / SweepInc) + 1) * 2
            End If

            ReDim FieldBuf(Points)

            x = 0
            i = 0

            If SweepSymmetrical <> 0 Then
                ga = SweepFrom
                fz = SweepTo
                gb = SweepInc
            Else
                Select Case x
                    Case 0
                        ga = SweepFrom
                        fz = SweepTo
                        gb = SweepInc
                    Case 1
                        ga = Aa - gb
                        fz = SweepFrom
                        gb = -SweepInc
                End Select
            End If

            If x < 2 Then

                For j = 0 To Points - 1

                    If SweepSymmetrical <> 0 Then

                        ' Example: with 42 points, Points / 4 is 10.5 and Points * 3 / 4 is 31.5.
                        ' So j 0..10 take SweepTo, 11..31 take SweepFrom and 32..41 are 0. When
                        ' Points is a multiple of 4, the sample at exactly Points / 4 takes
                        ' SweepFrom.
                        If j < Points / 4 Then
                            phase = fz
                        ElseIf j >= Points / 4 And j < Points * 3 / 4 Then
                            phase = ga
                        Else
                            phase = 0
                        End If

                    End If

                    value = phase / FieldGain
                    value = CInt(value / FieldDacRes) * FieldDacRes

                    If Quasi.AbortTest Then Exit For

                    FieldBuf(i) = value * FieldGain

                    i = i + 1

                Next
            End If

            value = SysParams.DefaultField / FieldGain
            value = CInt(value / FieldDacRes) * FieldDacRes
            FieldBuf(i) = value * FieldGain

            ga = SweepFrom
            fz = SweepTo
            gb = SweepInc
            gc = CShort(SweepSymmetrical)
            gd = SweepFieldPolarity

            WriteFIFO(FieldBuf)

        Catch ex As Exception
            ExceptionHandler("TransferFunctionTest:GenerateSineWave", ex, ErrModID)
        End Try

    End Sub
#End Region


#Region "Measurement"

#Region "Capture"

    <Obsolete("use hreadambtemp instead")>
    Public Function HReadRawTemp(Avg As Short) As Single Implements iQST2001Plus.HReadRawTemp
        Return HReadAmbTemp(Avg)
    End Function

    <Obsolete>
    Public Function HReadSummingJunctionGain(ByVal chan As Short) As Double Implements iQST2001Plus.HReadSummingJunctionGain
        Try
            Dim offs1 As Single, offs2 As Single, Summ1 As Single, Summ2 As Single
            ' Each sum must be read while its own offset setting is active, so each set and read
            ' stay paired in this order.
            SetOffset(chan, 4)
            offs1 = HReadOffset(chan, 10)
            Summ1 = HReadLoGain(chan, 10) * TConfig.DCVGain(chan) / 2
            SetOffset(chan, -4)
            offs2 = HReadOffset(chan, 10)
            Summ2 = HReadLoGain(chan, 10) * TConfig.DCVGain(chan) / 2
            ' The gain is the slope between the two offset settings. Example: offsets 0.4 and -0.4
            ' with sums 1.0 and 0.2 give (0.2 - 1.0) / (-0.8) = 1.0. Equal offset readings divide
            ' by zero in Single arithmetic and give infinity or NaN, not -1. The -1 comes only
            ' from an exception.
            Return (Summ2 - Summ1) / (offs2 - offs1)
        Catch ex As Exception
            ExceptionHandler("HreadSummingJunctionGain ", ex, ErrModID)
            Return -1
        End Try

    End Function

    ''' <summary>
    ''' Read Rvc for smart scan in portable systems
    ''' </summary>
    ''' <param name="Avg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Obsolete>
    Public Function HReadVCRawRes(Avg As Short) As Double Implements iQST2001Plus.HReadVCRawRes
        ' Only the Dut object provides this reading. Without it, the call throws rather than
        ' returning a value.
        If Dut.Present = False Then
            Throw New Exception("Unsupported function 'HReadVCRawRes'")
        End If
        Return Dut.HReadVCRawRes(Avg)
    End Function

    <Obsolete("Use the hreadpintopinshortnew (p1,p2,-1) instead")>
    Public Function HReadPinToPinShort(ByVal pin1 As Short, pin2 As Short) As Boolean Implements iQST2001Plus.HReadPinToPinShort
        If Dut.Present = False Then
            Throw New Exception("Unsupported function 'HReadPinToPinShort'")
        End If
        Return Dut.HreadPinToPinShortNew(pin1, pin2, -1)
    End Function

#End Region

#Region "capture buffer"

    ''' <summary>
    ''' Common code for small-burst light measurment
    ''' </summary>
    ''' <param name="CHBuffer"></param>
    ''' <remarks></remarks>
    <Obsolete>
    Public Sub CaptureBurstLight(ByRef CHBuffer(,) As Double) Implements iQST2001Plus.CaptureBurstLight
        Dim value As Short()
        Dim Volt(1) As Double
        Dim i As Integer
        Dim j As Integer
        Try
            ' With no hardware, or in dual channel mode, the sub returns and CHBuffer is left as
            ' passed in.
            If HardwarePresent = False Or DualChanMode = True Then Exit Sub
            'number of records per sample
            Dim Avglimit As Short = PatGen.SampleCounter + 1
            'number of samples
            Dim Cycles As Short = FieldBufFull.GetUpperBound(0) + 1

            SetRegBits(48, &H80, &H80) 'stop sample and hold
            SetRegBits(6, &H8000S, False) ' clear as part of mode definition
            Select Case MRChannel
                Case 0
                    ' define size of measurement data buffer based on cycle and avg number
                    ReDim value((Cycles * Avglimit) - 1)
                    SetRegBits(6, &H2000, False) ' AB on A channel
                    SetRegBits(48, &H20, &H20) 'enable scroll mode
                Case 1, 2
                    ' define size of measurement data buffer based on cycle and avg number
                    ReDim value((Cycles * Avglimit) * 2 - 1)
                    SetRegBits(6, &H2000, &H2000)
                    SetRegBits(48, &H20, False)
            End Select
            ' set fifo and burst
            SetRegBits(48, &H8, &H8) ' set burst
            SetRegBits(48, &H8, False) ' start burst ( trail/sync fifo is reset as burst is started)
            If NewMotherBoardDetected Then
                ' set scope in/out sel
                SetRegBits(-1, 1, False)
            End If
            SetRegBits(48, 5, 5) ' enable/reset fifo overrun
            GetRegBlock(5, value, 30)

            If NewMotherBoardDetected Then
                ' set scope in/out sel
                SetRegBits(-1, 1, 1)
            End If

            SetRegBits(48, 5, False) ' enable fifo

            Dim twos As New clsADCtwosComplement(MeasADCSteps, MeasADCRes)

            ' Preserve can only resize the last dimension, so CHBuffer must arrive unallocated or
            ' with exactly two rows, or this ReDim throws.
            ReDim Preserve CHBuffer(1, (Cycles * Avglimit))
            Select Case MRChannel
                Case 0
                    For i = 0 To value.GetUpperBound(0)
                        CHBuffer(0, i) = twos.toVolt(value(i))
                    Next
                Case 1
                    j = 0
                    ' Case 1 takes only the odd words, the second of each interleaved pair, into
                    ' row 1.
                    For i = 1 To value.GetUpperBound(0) Step 2
                        CHBuffer(1, j) = twos.toVolt(value(i))
                        j += 1
                    Next
                Case 2
                    j = 0
                    ' Case 2 reads interleaved pairs. For words a0, b0, a1, b1, row 0 gets a0, a1
                    ' and row 1 gets b0, b1.
                    For i = 0 To value.GetUpperBound(0) - 1 Step 2
                        CHBuffer(0, j) = twos.toVolt(value(i))
                        CHBuffer(1, j) = twos.toVolt(value(i + 1))
                        j += 1
                    Next
            End Select

        Catch ex As Exception
            ExceptionHandler("CaptureBurstLight", ex, ErrModID)
            Quasi.AbortTest = True
        Finally
            If NewMotherBoardDetected Then
                ' set scope in/out sel
                SetRegBits(-1, 1, 1)
            End If
        End Try
    End Sub

    <Obsolete>
    Public Sub CaptureBurst(ByRef FieldBuf() As Double, ByVal Samples As Short, ByVal cycle As Short, ByRef pdBuffer(,,) As Single) Implements iQST2001Plus.CaptureBurst
        Try
            ' In dual channel mode, pdBuffer is left untouched.
            If DualChanMode = True Then Exit Sub
            TCSplitSelectInput(True)
            PatGen.SampleCounter = 0
            PatGen.DelayCounterNew = 1 'target second pt for blank
            ' This is Short arithmetic, so a cycle of 32767 overflows here and ends in the handler
            ' with AbortTest set.
            Dim temp As Short = cycle + 1 ' add 1 for pre-field
            TCSplitCaptureWaveform(pdBuffer, temp, 1)
            TCSplitScaleWaveform(pdBuffer, temp - 1, True)
        Catch ex As Exception
            ExceptionHandler("Capture Burst", ex, ErrModID)
            Quasi.AbortTest = True
        End Try
    End Sub

#End Region

    <Obsolete("It has been replaced by TCSplitCaptureWaveform")>
    Public Function CaptureWaveform(ByRef FieldBuf() As Double, ByRef VoltBuf() As Double, ByVal Avg As Short, ByVal cycle As Short, ByRef pdBuffer(,,) As Single, Symmetrical As Boolean) As Short Implements iQST2001Plus.CaptureWaveform
        Try

            ' Every path returns 0, including dual channel mode and failures, so the return value
            ' carries no status. A failure shows only through Quasi.AbortTest.
            If DualChanMode = True Then
                Return 0
            End If
            TCSplitSetAvg(Avg)
            TCSplitSelectInput(True)
            TCSplitCaptureWaveform(pdBuffer, cycle, 1)
            TCSplitScaleWaveform(pdBuffer, cycle - 1, True)
            Dim i As Integer
            Dim S As Integer
            Dim x As Integer
            If Symmetrical Then
                Dim SpaceCy As Short
                Dim roundOff As Integer
                SpaceCy = cycle - 1
                ' sort data for good looking graphs ... for both channels(1) and (2) ( same memory buffer is shared)
                Avg += TCSplitWastedSamples()
                ' Example: with an upper bound of 42 on FieldBuf and Avg at 4 after the added
                ' samples, roundOff is 40 * 0.2 * 4 - 1 = 31, so column 31 moves to column 0.
                ' Columns past the shifted range keep their earlier samples.
                roundOff = CInt((FieldBuf.GetUpperBound(0) - 2) * 0.2 * Avg - 1.0#) ' 1 from field[0]
                ' Rows are picked by the mask (MRChannel + 1) And (i + 1). Channel 0 gives 1 and
                ' keeps only row 0, channel 1 gives 2 and keeps only row 1, and channel 2 gives 3
                ' and keeps both rows.
                For i = 0 To 1
                    ' compensate quantization error and get the range for the waveform analysis
                    If ((MRChannel + 1) And (i + 1)) Then
                        ' data must re-ordered for graph and calculations
                        S = 0 ' not going into symetrical waveforms
                        For x = roundOff To pdBuffer.GetUpperBound(1)
                            pdBuffer(i, S, SpaceCy) = pdBuffer(i, x, SpaceCy)
                            S += 1
                        Next x
                    End If
                Next i
            End If

            Return 0
        Catch ex As Exception
            ExceptionHandler("Capture Waveform", ex, ErrModID)
            Quasi.AbortTest = True
            Return 0
        End Try
    End Function


#End Region 'TransferFunctionTest

    <Obsolete("use SetFieldDacV")>
    Public Sub SetFieldDac(ByVal chan As Short, ByVal Volt As Single) Implements iQST2001Plus.SetFieldDac
        ' chan is ignored; only Volt reaches SetFieldDacV.
        SetFieldDacV(Volt)
    End Sub

#End Region

    ''' <summary>
    ''' The magnet's field normalisation (the field splitter's look-up tables, its iNormMagCtrl),
    ''' set by the option that owns it; Nothing when there is none.
    ''' </summary>
    <ComVisible(False)> Public Property FieldNormCtrl As Object

    ''' <summary>
    ''' The field to program for the wanted field: corrected through FieldNormCtrl when one is set.
    ''' </summary>
    <ComVisible(False)> Public Function NormMagField(ByVal Field As Double) As Double
        If FieldNormCtrl Is Nothing Then Return Field
        Return FieldNormCtrl.AdjX(Field)
    End Function

    'main board feature vector bits (CheckFeatureBit): frmFeatures' "Fast Transfer Curve" (4) limits the
    'transfer current, so TransferFunctionTest allows steps up to 5 Oe (50 with the high field magnet)
    Public Enum Feature As Long
        LimitTransferCurrentTo22mA = 4
    End Enum

    Public Enum HardwareVersionEnum As Byte
        HVer2001 = 0
        HVer2001Plus = 1
        HVer2002 = 2
        HVer2002USB = 3
        HVer2002USB2 = 4
        HVer2002Plus = 5
    End Enum


    ''' <summary>
    ''' Check if a hardware feature is enabled
    ''' </summary>
    ''' <param name="fbit"></param>
    <ComVisible(False)>
    Public Function CheckFeatureBit(fbit As Long) As Boolean
        ' Every bit in fbit must be set in EEPROM field 14. Example: field "6" with fbit 2 gives
        ' True, and with fbit 3 gives False, since 6 And 3 = 2. An fbit of 0 always gives True.
        ' Non-numeric field text makes Long.Parse throw to the caller.
        Return (Long.Parse(MainBrd.MainEE.EEGetField(14)) And fbit) = fbit
    End Function

#Region "Interface"

#Region " Events "

    <ComVisible(False)> Public Delegate Sub OnBias(chan As Short, ByRef Bias As Single)
    <ComVisible(False)> Public Delegate Sub OnGetResOffset(ByRef GetResOffs As Single)
    <ComVisible(False)> Public Delegate Sub OnHReadAmp()
    <ComVisible(False)> Public Delegate Sub OnPreampABHVEvent(mode As Boolean)
    <ComVisible(False)> Public Delegate Sub OnPreampBiasOnDuringWrite(mode As Boolean)
    <ComVisible(False)> Public Delegate Sub OnSetField(chan As Short, ByRef Fromfield As Single, ByRef toField As Single, ByRef delayuS As Single)
    <ComVisible(False)> Public Delegate Sub OnVerifyMagnetResistance(ByRef MagResTooLowMult As Single, ByRef MagResTooHighMult As Single, ByRef MagResOk As Boolean, ByRef StopMagResChecking As Boolean, ByRef MagResError As String)
    <ComVisible(False)> Public Delegate Sub OnevSensorsEnabled(ByRef mode As Boolean)

#End Region


#End Region

End Class

' Drives the tester's magnet field, DUT relays, analog switches, air actuator and
' voltage-regulator readings through hardware register writes. Field values are turned into signed
' DAC counts with the field gains, polarity and offset. SetField, SetFieldNoDelay and WriteFIFO
' all feed the DAC that way, and ImgField keeps the last value written, which GetField returns.
' Many measurement and relay members pass the call to Dut when it is present and throw when it is
' not. Register 208 bits are shared by EnableDUTIF and the relay properties, so changing one bit
' layout affects the others.
Imports System.Data.OleDb
Imports NLog
Imports System.Runtime.InteropServices

Imports Quasi97.modMain

Partial Public Class QST2001Plus

    Public ReadOnly Property MaxField As Single Implements iQST2001Plus.MaxField
        Get
            Dim tmpMaxField As Single
            ' Sample: FieldGain 100 and FieldDacGain 1 give 1000. If PowerSupply.MaxCurrent is 8,
            ' the cap below is 800, and with _MaxFieldExt 900 the result is 800.
            tmpMaxField = CSng(10.0# * FieldGain * FieldDacGain)
            Return Math.Min(_MaxFieldExt, Math.Min(Math.Round(tmpMaxField, 3), PowerSupply.MaxCurrent * FieldGain))
        End Get
    End Property
    Public ReadOnly Property MinField As Single Implements iQST2001Plus.MinField
        Get
            ' The range is symmetric, so callers can test limits with one magnitude.
            Return -MaxField
        End Get
    End Property
    Public ReadOnly Property FieldDacRes As Single Implements iQST2001Plus.FieldDacRes
        Get
            Return modMain.PatGen.FldDacRes
        End Get
    End Property
    Public Property FieldPolarity As Short Implements iQST2001Plus.FieldPolarity
        Get
            Return _FieldPolarity
        End Get
        Set(ByVal Value As Short)
            _FieldPolarity = Value
        End Set
    End Property
    Public Property FieldChannel As Short Implements iQST2001Plus.FieldChannel
        Get
            Return _FieldChannel
        End Get
        Set(ByVal Value As Short)
            _FieldChannel = Value
        End Set
    End Property
    Public Property FieldGain As Single Implements iQST2001Plus.FieldGain
        Get
            Return _FieldGain
        End Get
        Set(ByVal Value As Single)
            _FieldGain = Value
        End Set
    End Property

    ''' <summary>
    ''' Raised by VerifyMagnetResistance before any resistance reading; the arguments are the
    ''' multipliers and the result holders it checks afterwards.
    ''' </summary>
    Public Event VerifyMagnetResistanceInitiate As OnVerifyMagnetResistance Implements iQST2001Plus.VerifyMagnetResistanceInitiate
    ''' <summary>
    ''' Raised by SetField after validation, before the ramp is built; it receives the previous
    ''' image field, the target and the delay.
    ''' </summary>
    Public Event SetFieldInitiate As OnSetField Implements iQST2001Plus.SetFieldInitiate

    ''' <summary>
    ''' Ramps the DAC toward the target in fractional steps, updates ImgField from the quantized DAC
    ''' value, then waits for the magnet to settle. A FieldGain of 1 only prompts the user and the
    ''' call still goes on.
    ''' </summary>
    Public Sub SetField(ByVal chan As Short, ByVal Field As Single) Implements iQST2001Plus.SetField
        Dim RetField As Single, Fstep As Integer, wdelay As Single
        Dim ImgFieldPrev As Single
        Dim si As Short
        Dim [partial]() As Double
        Dim sw As New CStopWatchMM : Dim dField As Double, VoltReg As Single
        Try
            ' The image field is captured before any change so the ramp starts from the last value
            ' written.
            ImgFieldPrev = ImgField
            RetField = Field
            If Not HardwarePresent Then Exit Sub
            If FieldGain = 1 Then
                gUserMsgBox("Please set Magnet Field Gain in the calibration menu (or re-calibrate, if unknown) then retry.", MsgBoxStyle.OkOnly, "Quasi 97", 0)
            End If
            If Not ValidateField(RetField) Then Exit Sub
            ' In random-result mode during a test run the hardware is left alone.
            If gRandomTestResultsMode And gRunTestInProgress Then Exit Sub
            RaiseEvent SetFieldInitiate(chan, ImgFieldPrev, RetField, wdelay)

            If Not (CheckFeatureBit(64)) Then
                [partial] = {0.5, 0.7, 0.9, 0.95, 1.0}
                If wdelay = 0 Then
                    ' When wdelay is still 0 here, it scales with the size of the step. Sample:
                    ' step 100, MagnetResponseTime 0.5 gives 100 * 0.5 * 1000 / 5 = 10000.
                    wdelay = Math.Abs(RetField - ImgField) * TConfig.MagnetResponseTime * 1000.0! / 5.0!
                End If
            Else
                [partial] = {1.0}
                ' CInt rounds the step size, so a 0.4 change gives Fstep 0 and no wait.
                Fstep = CInt(Math.Abs(RetField - ImgField))
                If wdelay = 0 And wdelay = 0 Then
                    wdelay = Fstep * TConfig.MagnetResponseTime * 1000.0! / 5.0!
                End If


            End If
            ' Short waits skip the partial steps and write the target in one go.
            If wdelay <= 1000.0# * MagnetResp Then [partial] = {1.0}
            ' With reversed polarity both ends of the ramp are negated, so the partial steps run
            ' between the negated values.
            If FieldPolarity = 1 Then
                RetField *= -1.0!
                ImgFieldPrev *= -1.0!
            End If
            sw.Reset()
            VoltReg = FieldOffset

            dField = 0
            For si = 0 To [partial].GetUpperBound(0)
                ' Sample: previous 0, target 10, offset 0, gains 2 and 1 write 2.5, 3.5, 4.5, 4.75
                ' and 5 in turn. SetFieldDacV rewrites dField to the quantized, clamped value it
                ' sent.
                dField = CSng((ImgFieldPrev + (RetField - ImgFieldPrev) * [partial](si)) - VoltReg) / FieldGain / FieldDacGain
                SetFieldDacV(dField)
            Next
            sw.Reset()
            ' Rebuilt from the quantized last DAC value, so ImgField shows what the DAC holds and
            ' not the requested field.
            ImgField = CSng(dField * FieldGain * FieldDacGain + VoltReg)
            If Me.FieldPolarity = 1 Then ImgField *= -1.0!
            ' Busy-waits on the stopwatch, yielding 15 ms per pass while more than 20 remain, so
            ' the final stretch is timed closely.
            Do While sw.ElapsedTimems < (wdelay / 1000.0#)
                If ((wdelay / 1000) - sw.ElapsedTimems() > 20) Then System.Threading.Thread.CurrentThread.Join(15)
            Loop
            ' Each field write restarts the field-on watchdog.
            FieldOnWatchDog.Reset()
        Catch ex As Exception
            ExceptionHandler("SetField", ex, ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' Writes the target in one DAC step, with no ramp and no event, then waits in proportion to
    ''' the change.
    ''' </summary>
    Public Sub SetFieldNoDelay(ByVal chan As Short, ByVal Field As Single) Implements iQST2001Plus.SetFieldNoDelay
        Dim Fstep As Integer
        Try
            If Not ValidateField(Field) Then Exit Sub
            ' One delay unit per 0.1 of field change: going from 0 to 10 gives Fstep 100 for
            ' Hdelay.
            Fstep = CInt(Math.Abs(Field - ImgField) / 0.1)
            ' The offset is added for reversed polarity and subtracted otherwise, before the sign
            ' of the DAC value is flipped below, so the DAC gets the value SetField writes.
            If FieldPolarity = 1 Then
                Field += FieldOffset
            Else
                Field -= FieldOffset
            End If
            Dim df As Double
            df = (Field / FieldGain / FieldDacGain)
            If FieldPolarity = 1 Then df *= -1.0R
            SetFieldDacV(df)
            ' Like SetField, ImgField is taken from the DAC value after quantizing.
            ImgField = CSng(df * FieldGain * FieldDacGain + FieldOffset)
            If FieldPolarity = 1 Then ImgField *= -1
            Hdelay(Fstep)

            FieldOnWatchDog.Reset()
        Catch ex As Exception
            ExceptionHandler("SetFieldNoDelay", ex, ErrModID)
        End Try
    End Sub
    Public Function GetField(ByVal chan As Short) As Single Implements iQST2001Plus.GetField
        ' Returns the cached image of the last write; the hardware is not read.
        Return ImgField

    End Function

    '''<summary>Load Field FIFO</summary>
    '''<param name="buff">Array holding field DAC values FIFO in uA</param>
    Public Sub WriteFIFO(ByRef buff() As Double) Implements iQST2001Plus.WriteFIFO
        ' Each sample is clamped first to the field limit, then to the 14-bit DAC range.
        ' FieldBufFull keeps the field each sample really produces.
        Dim i As Short, Off As Single
        Dim F2B() As Short, gn As Single, pol As Short, mxfield As Double
        Off = FieldOffset
        Dim s2 As String = ""
        Try
            If FieldGain = 1 Then
                gUserMsgBox("Please set Magnet Field Gain in the calibration menu (or re-calibrate, if unknown) then retry.", MsgBoxStyle.OkOnly, "Quasi 97", 0)
            End If
            pol = 1
            If Me.FieldPolarity = 1 Then pol = -1
            ' gn includes the polarity sign, so reversed polarity negates every DAC count.
            gn = FieldGain * FieldDacGain * pol 'pol converts from -uA to DAC

            ' The tighter of the system limit and the hardware limit applies.
            mxfield = Math.Min(SysParams.MaximumField, CurHdw.MaxField)
            ReDim F2B(buff.GetUpperBound(0)), FieldBufFull(buff.GetUpperBound(0))
            For i = 0 To buff.GetUpperBound(0)
                Dim fv As Double = buff(i)
                If Math.Abs(fv) > mxfield Then
                    ' s2 is overwritten on each trim, so the user message reports only the last
                    ' trimmed sample.
                    s2 = "Setting " & CStr(mxfield * Math.Sign(fv).ToString("F1")) & " instead of " & fv.ToString("F1")
                    fv = mxfield * Math.Sign(fv)
                End If
                ' Sample: offset 0, gn 2, fv 1 gives 0.5 / 0.0012207776 ≈ 409.6, which Fix
                ' truncates toward zero to 409.
                Dim i16 As Double = Fix(CSng((fv - Off) / gn) / 0.0012207776!)
                If Math.Abs(i16) > 8191 Then
                    s2 = "Setting " & (Math.Sign(i16) * 8191 * 0.0012207776! * gn + Off).ToString("F1") & " instead of " & fv.ToString("F1")
                    i16 = Math.Sign(i16) * 8191
                End If
                ' Only the low 14 bits are kept, so -409 is stored as 16384 - 409 = 15975.
                F2B(i) = CShort(i16) And CShort(&B11111111111111)
                ' The field is rebuilt from the clamped count, matching what the DAC will output.
                FieldBufFull(i) = (CShort(i16) * 0.0012207776! * gn + Off)

            Next
            ' Register 48 bit 16 is pulsed high then low before the block is loaded.
            SetRegBits(48, 16, 16)
            SetRegBits(48, 16, 0)
            ' The top bit is set only on the last word of the block.
            F2B(F2B.GetUpperBound(0)) = F2B(F2B.GetUpperBound(0)) Or &H8000S
            SetRegBlock(32, F2B, 5.0!)
            If s2 <> "" Then gUserMsgBox("Field pattern was trimmed. Check against maxfield setting in the system menu, and QPS current limits. " & s2, MsgBoxStyle.OkOnly, "Quasi 97", 0)
        Catch ex As Exception
            ExceptionHandler("WriteFIFO", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Set the Field DAC to specific DAC value
    ''' </summary>
    ''' <param name="DACV">Set field DAC point</param>
    ''' <returns>True if no overload condition</returns>
    <ComVisible(False)> Public Function SetFieldDacV(ByRef DACV As Double) As Boolean
        ' Quantizes DACV to a whole count of 0.0012207776, clamps it to ±8191, writes it back
        ' through ByRef and then to register 16. Returns False when clamping took place.
        Dim ret As Boolean = True
        Try
            Dim i As Double
            ' Sample: 1.0 / 0.0012207776 ≈ 819.15, truncated to 819; DACV becomes about 0.99982.
            i = Fix(DACV / 0.0012207776!)
            If Math.Abs(i) > 8191 Then
                i = Math.Sign(i) * 8191
                ret = False
            End If
            Dim ie As Short
            ie = CShort(i)
            DACV = ie * 0.0012207776!
            ' Without hardware the caller still gets the quantized value and the overload flag.
            If Not HardwarePresent Then Return ret
            SetRegWord(16, ie)
            ' The pattern generator's sample counter is reset with each DAC write. Register 48 bit
            ' 2 is then raised, bit 128 set, and bit 2 dropped.
            PatGen.SampleCounter = 0
            SetRegBits(48, 2, 2)

            SetRegBits(48, 128, 128)

            SetRegBits(48, 2, 0)

        Catch ex As Exception
            ExceptionHandler("SetFieldDACV", ex, ErrModID)
        End Try
        Return ret
    End Function

    Public Sub VerifyMagnetResistance(ByVal MinMult As Single, ByVal MaxMult As Single, ByVal OverheatTest As Boolean) Implements iQST2001Plus.VerifyMagnetResistance
        ' Compares the measured magnet resistance with the stored value scaled by the multipliers.
        ' Overheat mode checks only the upper bound and aborts the test.
        Dim MagRes As Single, magresSet As Single
        Dim RetBool, RetError As Boolean
        Dim RetString As String = ""
        ' The reference resistance comes from EEPROM field 7; a value of 0 skips the whole check.
        magresSet = Val(MainBrd.MainEE.EEGetReadField(7))
        If Not (Not Present Or magresSet = 0 Or CheckFeatureBit(128)) Then
            RetBool = True
            RaiseEvent VerifyMagnetResistanceInitiate(MinMult, MaxMult, RetBool, RetError, RetString)
            ' A handler setting RetError skips the power-supply measurement, but a RetBool of
            ' False is still reported below.
            If Not RetError And PowerSupply IsNot Nothing Then
                MagRes = PowerSupply.MagnetResistance(0.5!)
                If OverheatTest Then
                    ' Sample: stored 4 ohms and MaxMult 1.5 give a limit of 6, so a reading of 6.2
                    ' aborts.
                    If MagRes > (magresSet * MaxMult) Then
                        Quasi.AbortTest = True
                        gUserMsgBox("Magnet Overheat (" & CStr(MagRes) & " > " & (magresSet * MaxMult).ToString("#.00") & "). Please wait for the magnet to cool and restart the test. If the problem persists verify your test settings.", MsgBoxStyle.Critical, "Quasi 97", 0)
                        Exit Sub
                    End If
                ElseIf MagRes > magresSet * MaxMult Or MagRes < magresSet * MinMult Then
                    gUserMsgBox("Magnet Resistance Out Of Range. Min " & (magresSet * MinMult).ToString("#0.0#") & " > " & CStr(MagRes) & " <" & Format(magresSet * MaxMult, "#0.0#") & " Please verify Magnet Resistance and Cable connection.", MsgBoxStyle.Critical, "Quasi 97", 0)
                End If
            End If
            ' A False RetBool after the event is reported here: as overheat with an abort in
            ' overheat mode, otherwise as an information message.
            If Not (RetBool) Then
                If OverheatTest Then
                    Quasi.AbortTest = True
                    gUserMsgBox("Magnet Overheat (" & RetString & "). Please wait for the magnet to cool and restart the test. If the problem persists verify your test settings.", MsgBoxStyle.Critical, "Quasi 97", 0)
                    Exit Sub
                End If

                gUserMsgBox("Magnet Error " & RetString, MsgBoxStyle.Information, "Quasi 97", 0)
            End If
        End If
    End Sub

    Public WriteOnly Property PtPtMode() As Boolean Implements iQST2001Plus.PtPtMode
        Set(ByVal Value As Boolean)
            ' Only the Dut path supports this; without it the setter throws.
            If Dut.Present = True Then
                Dut.PtPtMode = Value
            Else
                Throw New Exception("Unsupported function 'PtPtMode'")
            End If
        End Set
    End Property

    Public Property VoiceCoilDriver() As Boolean Implements iQST2001Plus.VoiceCoilDriver
        Get
            Return _VoiceCoilDriver
        End Get
        Set(ByVal Value As Boolean)

            ' Enabling pulses register 160 bit &H800 before setting &H4000; disabling clears only
            ' &H4000.
            If Value Then
                SetRegBits(160, &H800, &H800)      'set the reset bit high
                SetRegBits(160, &H800, &H0)      'and then set it low
                SetRegBits(160, &H4000, &H4000)
            Else
                SetRegBits(160, &H4000, &H0)
            End If
            _VoiceCoilDriver = Value
        End Set
    End Property
    ''' <summary>
    ''' When Dut is absent, it routes the sense mux of register 192 to the chosen regulator, reads
    ''' the ADC with the current source on, and scales the result.
    ''' </summary>
    <Obsolete("Use DUT.HReadVoltRegCurrent")> Public Function HReadVoltRegCurrent(ByVal VoltReg As Short, ByVal Avg As Short) As Double Implements iQST2001Plus.HReadVoltRegCurrent
        Dim ret As Double, varRet As Single
        Try

            If Not HardwarePresent Then Return 0
            If Dut.Present Then
                ret = Dut.HReadVoltRegCurrent(VoltReg, Avg)
            Else

                SetRegBits(6, &H8000S, &H8000S)
                SetRegBits(192, &H400, &H0)
                ' A VoltReg outside 1 to 4 leaves the mux as it was and uses an offset of 0.
                Select Case VoltReg
                    Case 1
                        SetRegBits(192, &H7, &H0) 'vr1+
                        varRet = QST2001Const.VoltRegSnsOffs(1)
                    Case 2
                        SetRegBits(192, &H7, &H1) 'vr2+
                        varRet = QST2001Const.VoltRegSnsOffs(2)
                    Case 3
                        SetRegBits(192, &H7, &H2) 'vr3+
                        varRet = QST2001Const.VoltRegSnsOffs(3)
                    Case 4
                        SetRegBits(192, &H7, &H3) 'vr4+
                        varRet = QST2001Const.VoltRegSnsOffs(4)
                End Select
                SetRegBits(192, &H4, &H4) 'ree current source on
                ret = HReadADC(0, Avg, 100)
                SetRegBits(192, &H4, &H0)
                ' Sample: an ADC reading of -0.5 gives 0.1 minus the channel's sense offset.
                ret = ((ret / 5) * -1) - varRet
                ret = Math.Round(ret, 8)
            End If
        Catch ex As Exception
            ExceptionHandler("HReadVoltRegCurrent", ex, ErrModID)
            ret = 0
        Finally
            ' Finally also runs on the early Return, so scope points are restored even without
            ' hardware.
            MainBrd.RestoreScopePoints(_ScopePoint(0), _ScopePoint(1))
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Returns only the resistance from Dut.HReadVCResInduct; the inductance is discarded. 0 is
    ''' returned without hardware or on error.
    ''' </summary>
    Public Function HReadVCRes(ByVal Avg As Short) As Double Implements iQST2001Plus.HReadVCRes
        Dim ret As Double
        Dim varRet As Double, varRet2 As Single
        Try
            If Not HardwarePresent Then Return 0

            Dut.HReadVCResInduct(Avg, varRet, varRet2)
            ret = varRet

            Return ret
        Catch ex As Exception
            ExceptionHandler("HReadVCRes", ex, ErrModID)
            ret = 0
        Finally
            MainBrd.RestoreScopePoints(_ScopePoint(0), _ScopePoint(1))
        End Try
        Return ret
    End Function
    <Obsolete("call DUT directly")>
    Public Function VerifyVoltReg() As Short Implements iQST2001Plus.VerifyVoltReg
        ' -1 means no hardware or a failed Dut call.
        If Not HardwarePresent Then Return -1
        Dim res As Short
        res = -1
        Try
            res = Dut.VerifyVoltReg()

        Catch ex As Exception
            ExceptionHandler("VerifyVoltReg", ex, ErrModID)
        End Try


        Return res
    End Function
    Public Function HReadVoltRegVoltage(ByVal VoltReg As Short, ByVal Avg As Short) As Double Implements iQST2001Plus.HReadVoltRegVoltage
        Dim ret As Double
        Try
            If Not HardwarePresent Then Return 0
            SetRegBits(6, &H8000S, &H8000S)

            ' Bits &H70 of register 192 select VR1 to VR4 as 0x00 to 0x30; other values keep the
            ' previous selection.
            Select Case VoltReg
                Case 1
                    SetRegBits(192, &H70, &H0) 'VR1
                Case 2
                    SetRegBits(192, &H70, &H10) 'VR2
                Case 3
                    SetRegBits(192, &H70, &H20) 'VR3
                Case 4
                    SetRegBits(192, &H70, &H30) 'VR4
            End Select
            SetRegBits(192, &H80, &H80)    'AIN Source to to LNS-, as opposed to LPS- (ground)
            ret = HReadADC(-1, Avg, 100)
            SetRegBits(192, &H80, &H0)
            ret = Math.Round(ret, 8)
        Catch ex As Exception
            ExceptionHandler("HReadVoltRegVoltage", ex, ErrModID)
            ret = 0
        Finally
            MainBrd.RestoreScopePoints(_ScopePoint(0), _ScopePoint(1))
        End Try
        Return ret
    End Function

    Public Function HReadCapToGnd(ByVal Pin As Short) As Single Implements iQST2001Plus.HReadCapToGnd
        Dim ret As Single
        If Dut.Present = True Then
            ret = Dut.HReadCapToGnd(Pin)
        Else


            Throw New Exception("Unsupported function 'HReadCapToGnd'")
        End If

        Return ret
    End Function


    Public Function HReadPinToGnd(ByVal Pin As Short, ByVal FailRes As Single, ByRef Res As Single) As Boolean Implements iQST2001Plus.HReadPinToGnd
        If Dut.Present Then
            Return Dut.HReadPinToGnd(Pin, FailRes, Res)
        Else
            Throw New Exception("Unsupported function 'HReadPinToGnd'")
        End If


    End Function
    Public Function HReadPinToPinRes(ByVal pin1 As Short, ByVal pin2 As Short) As Single Implements iQST2001Plus.HReadPinToPinRes

        If Dut.Present Then
            Return Dut.HReadPinToPinRes(pin1, pin2)
        Else
            Throw New Exception("Unsupported function 'HReadPinToPinRes'")
        End If


    End Function
    Public Function HreadPinToPinShortNew(ByVal pin1 As Short, ByVal pin2 As Short, ByVal KnownRes As Single) As Boolean Implements iQST2001Plus.HreadPinToPinShortNew
        If Dut.Present Then
            Return Dut.HreadPinToPinShortNew(pin1, pin2, KnownRes)
        Else


            Throw New Exception("Unsupported function 'HreadPinToPinShort'")
        End If

    End Function
    Public Sub HReadVCResInduct(ByVal Avg As Short, ByRef ResRet As Single, ByRef InductRet As Single) Implements iQST2001Plus.HReadVCResInduct
        If Dut.Present = True Then
            Dut.HReadVCResInduct(Avg, ResRet, InductRet)
        Else

            Throw New Exception("Unsupported function 'HReadVCResInduct'")
        End If

    End Sub
    ''' <summary>
    ''' Without Dut, the cached ImgVoltReg is returned at index VoltReg - 1; values outside 1 to 4
    ''' give 0.
    ''' </summary>
    Public Function GetVoltReg(ByVal VoltReg As Short) As Single Implements iQST2001Plus.GetVoltReg


        Dim ret As Single
        Try
            If Dut.Present Then
                ret = Dut.GetVoltReg(VoltReg)
            Else
                Select Case VoltReg
                    Case 1
                        ret = ImgVoltReg(0)
                    Case 2
                        ret = ImgVoltReg(1)
                    Case 3
                        ret = ImgVoltReg(2)
                    Case 4
                        ret = ImgVoltReg(3)
                    Case Else
                        ret = 0
                End Select
            End If
        Catch ex As Exception
            ExceptionHandler("GetVoltreg  ", ex, ErrModID)
            ret = 0
        End Try

        Return ret
    End Function
    Public Sub SetVoltReg(ByVal VoltReg As Short, ByVal Volt As Single) Implements iQST2001Plus.SetVoltReg


        ' With hardware present the call always goes to Dut; errors are logged and dropped.
        If HardwarePresent Then
            Try
                Dut.SetVoltReg(VoltReg, Volt)


            Catch ex As Exception
                ExceptionHandler("SetVoltReg", ex, ErrModID)
            End Try
        End If

    End Sub

    Public Property SensorsEnabled As Boolean Implements iQST2001Plus.SensorsEnabled
        Get
            ' Sensors count as enabled whenever polling is not paused; the setter raises
            ' evSensorsEnabled with the new value.
            Return Not HOptManager.PausePollingFlag

        End Get
        Set(ByVal Value As Boolean)
            HOptManager.PausePollingFlag = Not Value
            RaiseEvent evSensorsEnabled(Value)
        End Set
    End Property
    Public Function ValidateHardwareVersion(ByVal RequiredHardware As Short, Optional ByVal ExtraReqFV As Short = 0) As Boolean Implements iQST2001Plus.ValidateHardwareVersion
        Dim validated As Boolean = False
        Dim hrdVersion As Short
        If HardwarePresent Then
            ' The checks run in order and each match overrides the last, so the last true
            ' condition decides. For example, USB present without QST2USB or Popcrn2 gives 3, and
            ' none gives 0.
            If HardwareModel = "QST2001Plus" Then
                hrdVersion = 1
            End If
            If MainBrd.NewMotherBoard Then
                hrdVersion = 2
            End If
            If usb.Present Then
                hrdVersion = 3
            End If
            If usb.QST2USB Then
                hrdVersion = 4
            End If
            If Popcrn2.Present Then
                hrdVersion = 5
            End If


            If hrdVersion >= RequiredHardware Then
                validated = True
            End If


        Else
            ' Without hardware every requirement passes.
            validated = True
        End If
        Return validated
    End Function
    <Obsolete("use read innersensor")> Public Function ReadStatus() As Short Implements iQST2001Plus.ReadStatus
        ' Always returns -1.
        Return -1

    End Function
    Public Function ReadInnerSensor() As Boolean Implements iQST2001Plus.ReadInnerSensor
        ' Without hardware the sensor reads as active.
        If Not HardwarePresent Then Return True
        SyncLock usb
            ' The read is done under the usb lock; _lastStatus keeps the whole status word, and
            ' bit &H100 is the result.
            _lastStatus = GetRegWord(1)
        End SyncLock
        Return ((_lastStatus And &H100) <> &H0)

    End Function
    <Obsolete("use usb directly")> Public ReadOnly Property PowerFault As Boolean Implements iQST2001Plus.PowerFault
        Get
            Return usb.lastPowerFault

        End Get

    End Property
    <Obsolete("use usb directly")> Public ReadOnly Property PowerOn() As Boolean Implements iQST2001Plus.PowerOn
        Get
            Return usb.isPowerOn

        End Get

    End Property
    Friend Sub EnableDUTIF()
        Dim ries As Short
        Dim VR1, VR2, VR4 As Single, DidSen As Boolean
        ' The image of register 208 is read first. If bit &H8 or &H2 is clear, sensor polling is
        ' paused and VR1, VR2 and VR4 are saved and set to 0 before the bits are set. VR3 is left
        ' as it is.
        ries = GetImg(208)
        If (ries And &H8) = 0 Or (ries And &H2) = 0 Then
            If SensorsEnabled Then
                SensorsEnabled = False
                DidSen = True
            End If
            VR1 = GetVoltReg(1)
            VR2 = GetVoltReg(2)
            VR4 = GetVoltReg(4)
            GetVoltReg(3)
            SetVoltReg(1, 0)
            SetVoltReg(2, 0)
            SetVoltReg(4, 0)

        End If

        SetRegBits(208, &H2, &H2)
        SetRegBits(208, &H4, &H4)
        SetRegBits(208, &H8, &H8)
        If (ries And &H8) = 0 Or (ries And &H2) = 0 Then
            ' After the switch, the regulators are restored once the wait is over. Polling is
            ' re-enabled after a second wait, and only if this call paused it.
            Hdelay(3000)
            SetVoltReg(1, VR1)
            SetVoltReg(2, VR2)
            SetVoltReg(4, VR4)
            If DidSen Then
                Hdelay(3000)
                SensorsEnabled = DidSen
            End If

        End If
    End Sub

    'AirActuator positions (register 6 bits &H100 horizontal down, &H800 vertical up)
    Public Enum AirActuatorState As Short
        HorizUp = 0
        HorizDn = 1
        VertUP = 2
        VertDN = 3
    End Enum

    Public Property AirActuator As Short Implements iQST2001Plus.AirActuator
        Get
            Return _AirActuator
        End Get
        Set(value As Short)
            ' The value is stored before the register writes, so a value outside the enum is kept
            ' but changes no bits.
            _AirActuator = value
            Select Case value
                Case AirActuatorState.HorizUp
                    SetRegBits(6, &H100, &H0)    'horiz down to 0
                    SetRegBits(6, &H800, &H0)  'vert up to 0
                Case AirActuatorState.HorizDn
                    SetRegBits(6, &H100, &H100)    'horiz down
                    SetRegBits(6, &H800, &H0)  'vert up
                Case AirActuatorState.VertUP
                    SetRegBits(6, &H100, &H0)    'horiz down to 0
                    SetRegBits(6, &H800, &H800)  'vert up to 1
                Case AirActuatorState.VertDN
                    ' VertDN sets the vertical bit, then pulses horizontal down for Hdelay(100000)
                    ' and clears it.
                    SetRegBits(6, &H800, &H800)  'vert up is 1
                    SetRegBits(6, &H100, &H100)    'horiz down
                    Hdelay(100000)
                    SetRegBits(6, &H100, &H0)    'horiz down to 0
            End Select
        End Set
    End Property

    Public Property RelaysHSA As Boolean Implements iQST2001Plus.RelaysHSA
        Get
            Return _RelaysHSA
        End Get
        Set(ByVal Value As Boolean)
            Try
                ' On sets &H20 and &H40 before &H1; off clears them in reverse order. The stored
                ' state changes only if every write succeeded.
                If Value Then
                    SetRegBits(208, &H20, &H20)
                    SetRegBits(208, &H40, &H40)

                    SetRegBits(208, &H1, &H1)
                Else

                    SetRegBits(208, &H1, &H0)
                    SetRegBits(208, &H40, &H0)
                    SetRegBits(208, &H20, &H0)
                End If
                _RelaysHSA = Value
            Catch ex As Exception
                ExceptionHandler("RelaysHSA", ex, ErrModID)
            End Try
        End Set
    End Property
    Public Property RelaysMR2 As Boolean Implements iQST2001Plus.RelaysMR2
        Get
            Return _Relays(1)
        End Get
        Set(ByVal Value As Boolean)
            Try
                ' On sets &H4, waits, then sets &H10; off undoes this in reverse with waits. These
                ' bits are also used by EnableDUTIF.
                If Value Then
                    SetRegBits(208, &H4, &H4)
                    Hdelay(20000)
                    SetRegBits(208, &H10, &H10)
                    Hdelay(50000)
                Else
                    Hdelay(20000)
                    SetRegBits(208, &H10, &H0)
                    Hdelay(20000)
                    SetRegBits(208, &H4, &H0)
                End If
                _Relays(1) = Value
            Catch ex As Exception
                ExceptionHandler("RelaysMR2 ", ex, ErrModID)
            End Try
        End Set
    End Property
    Public Property RelaysMR1 As Boolean Implements iQST2001Plus.RelaysMR1
        Get
            Return _Relays(0)
        End Get
        Set(ByVal Value As Boolean)
            Try
                ' Same sequence as RelaysMR2 using bits &H2 and &H8, which EnableDUTIF also sets.
                If Value Then
                    SetRegBits(208, &H2, &H2)
                    Hdelay(20000)
                    SetRegBits(208, &H8, &H8)
                    Hdelay(50000)
                Else
                    Hdelay(20000)
                    SetRegBits(208, &H8, &H0)
                    Hdelay(20000)
                    SetRegBits(208, &H2, &H0)
                End If
                _Relays(0) = Value
            Catch ex As Exception
                ExceptionHandler("RelaysMR1 ", ex, ErrModID)
            End Try
        End Set
    End Property
    Public Property AnalogSwitchMR1 As Boolean Implements iQST2001Plus.AnalogSwitchMR1
        Get
            Return _AnalogSwitch(0)
        End Get
        Set(ByVal Value As Boolean)
            Try
                If Value Then
                    ' These writes go to register -1 through SetRegBits.
                    SetRegBits(-1, &H2, &H2)
                Else
                    SetRegBits(-1, &H2, &H0)
                End If
                _AnalogSwitch(0) = Value

            Catch ex As Exception
                ExceptionHandler("AnalogSwitchMR1 ", ex, ErrModID)
            End Try
        End Set
    End Property
    Public Property AnalogSwitchMR2 As Boolean Implements iQST2001Plus.AnalogSwitchMR2
        Get
            Return _AnalogSwitch(1)
        End Get
        Set(ByVal Value As Boolean)
            Try
                If Value Then
                    SetRegBits(-1, &H4, &H4)
                Else
                    SetRegBits(-1, &H4, &H0)
                End If
                _AnalogSwitch(1) = Value
            Catch ex As Exception
                ExceptionHandler("AnalogSwitchMR2 ", ex, ErrModID)
            End Try
        End Set
    End Property

    Public Property BiasEnable As Short Implements iQST2001Plus.BiasEnable
        Get
            Return _BiasEnable
        End Get
        Set(ByVal Value As Short)
            Try
                ' Any nonzero Short sets register 160 bit &H20; only 0 clears it.
                If Value Then
                    SetRegBits(160, &H20, &H20)
                Else
                    SetRegBits(160, &H20, &H0)
                End If
                _BiasEnable = Value
            Catch ex As Exception
                ExceptionHandler("BiasEnable ", ex, ErrModID)
            End Try
        End Set
    End Property

End Class

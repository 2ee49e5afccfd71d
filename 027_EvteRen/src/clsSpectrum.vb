''' <summary>
''' The FMRA spectrum analyser DT card on the 2xMB16 mainboard, written from its forms (frmSpectrum,
''' frmSpectrumGUI, frmNoiseSourceDiag). A YIG-tuned detector is swept over frequency by its YIG DAC
''' (code = FreqSlope * MHz + FreqOffs); at each frequency the detector voltage is read through the
''' mainboard ADC with the head bias on and off, and turned into the chosen amplitude units with the
''' amplifier coefficients, frequency response and equivalent noise bandwidth read from the
''' calibration files (AppDataPath\OBSARIACal). A noise source card on the same mainboard, when
''' fitted, is the calibration source; else the card's own noise DACs are.
''' </summary>
Partial Public Class clsSpectrum
    Inherits clsDTCard

    ''' <summary>Amplitude units, in the order of the form's scale list.</summary>
    Public Enum ScaleUnits As Short
        volt = 0
        db = 1
        db_eqnbw = 2
        nV = 3
        nV_eqnbw = 4
    End Enum
    ''' <summary>Bias strobe: forced off, released to the tester, forced on.</summary>
    Public Enum BStrobeVals As Short
        boff = -1
        brelease = 0
        bon = 1
    End Enum
    Private Enum EEFields As Short
        BRDID = 0
        CRCField = 1
        BRDSN = 2
        brdRev = 3
        FreqSlope = 4
        FreqOffs = 5
        DCGain0 = 6
        CalFreq1 = 10
        CalFreq2 = 11
    End Enum
    ''' <summary>Card registers: the five DACs (YIG, clamp, AC gain, DC shift, noise source), then the
    ''' control register.</summary>
    Private Enum Regs As UShort
        DAC0 = 0
        Control = 5
    End Enum
    Private Enum CtrlBits As UShort
        StrobeCtrl = &H1
        StrobeOn = &H2
        BiasSource = &H4
        LowVoltage = &H8
        OpMode = &H30
        DCGainSel = &HC0
        NoiseOn = &H100
        Relays = &H7E00
    End Enum

    Private Const ErrModID As String = "clsSpectrum: "
    Private Const CALDIR As String = "\OBSARIACal\"
    Private RegImg(7) As UShort

    Public EEI2C As EEPROM
    ''' <summary>The noise source card on the same mainboard, when one is fitted.</summary>
    Public NSource As clsNoiseSource
    Public Property AmpUnits As ScaleUnits = ScaleUnits.db
    Public Property ApplyFrequencyResponse As Boolean
    Public Property BOnCorrection As Boolean
    ''' <summary>Frequencies in MHz through the calibration (True) or as YIG DAC codes (False).</summary>
    Public Property ScaleFreq As Boolean = True
    Public Property UseHardwareCapture As Boolean
    ''' <summary>0 sweep only, 1 bias on-off run, 2 toggle bias at each frequency, 3 noise source
    ''' calibration, 4 signal generator.</summary>
    Public Property AlternateBiasDuringSweep As Short
    ''' <summary>0 auto, 1 and 2 hold the detector's low or high frequency band.</summary>
    Public Property FreezeFreqRange As Short
    Public Property MRResistance As Double = 50
    Private mvarBiasEna As Boolean
    Private mvarClampV As Single
    Private mvarApplyFreq As Boolean = True
    Private AmpCoef() As Double = {0, 1}
    Private FreqResp As New SortedList(Of Double, Double)
    Private EqNBW As New SortedList(Of Double, Double)

    Public Sub New()
        MotherBoard = New cls2xMB16
        ReDim BRDIDs(0, 1)
        BRDIDs(0, 0) = "11440"
        BRDIDs(0, 1) = "FMRA DT CARD"
        EEI2C = NewEEPROM(EEPROM.EETYPE.EEI2C, EEFields.CRCField, "Board ID", BRDIDs(0, 0), "CRC", "0", "Board SN.", "001", _
            "Board Rev.", "A-A", "Freq Slope (codes/MHz)", "6.5", "Freq Offs (codes)", "0", "DC Gain 0", "1", "DC Gain 1", "10", _
            "DC Gain 2", "100", "DC Gain 3", "1000", "Cal Freq 1 (MHz)", "1000", "Cal Freq 2 (MHz)", "5000")
        EEI2C.ID = BRDIDs(0, 1)
    End Sub

    Public Overrides ReadOnly Property DeviceName(Optional ByVal purpose As Byte = 0) As String
        Get
            Select Case purpose
                Case 0
                    Return "[" & CStr(MotherBoard.SlotNumber) & "] " & BRDIDs(0, 1) & " - " & CStr(SlotNumber)
                Case 1
                    Return "EvteRen.clsSpectrum"
                Case Else
                    Return ""
            End Select
        End Get
    End Property

    Public Overrides Sub Initialize(ByRef mboard As cls2xMB16, ByVal DTNum As Short)
        Try
            MotherBoard = mboard
            MyBase.Initialize(mboard, DTNum)
            mvarBaseAddr = CUShort(&HE000 Or ((SlotNumber >> 2) << 9) Or ((1 + MotherBoard.SlotNumber * 3) << 4) Or 1)
            EEI2C.objIF = MotherBoard.objIF
            EEI2C.Address = CUShort(&H8020 + MotherBoard.SlotNumber)
            EEI2C.SubAddress = SlotNumber
            EEI2C.EEReceive()
            If EEI2C.Initialized = EEPROM.EEINIT.SUCCESS And EEI2C.EEGetReadField(EEFields.BRDID) = BRDIDs(0, 0) Then
                EEI2C.ID = "[" & MotherBoard.SlotNumber & "] " & BRDIDs(0, 1) & " @ " & SlotNumber
                EEI2C.EEImageCopyReadToWrite()
                mvarPresent = True
                MotherBoard.objIF.UpdateUserStatus(EEI2C.ID & " was detected")
            End If
            EEPROMS.Add(EEI2C)
            Dim msg As String = ""
            ReadCalibrationFile(msg)
            ReadAmpCoef(msg)
            ReadAmpFreqResponse()
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "Initialize")
        End Try
    End Sub
    Public Overrides Sub Initialize(ByRef pObj As clsRootCOM, ByRef slotnum As Short)
        If ParentDev IsNot Nothing Then
            Initialize(CType(ParentDev, cls2xMB16), slotnum)
        Else
            MyBase.Initialize(pObj, slotnum)
        End If
    End Sub
    Public Overrides Sub PeersReady(ByVal peers As List(Of clsUnknownDevice), Optional ByVal Disposing As Boolean = False)
        NSource = Nothing
        If Disposing OrElse peers Is Nothing Then Exit Sub
        NSource = peers.OfType(Of clsNoiseSource)().FirstOrDefault(Function(n) n.Present AndAlso n.MotherBoard Is MotherBoard)
    End Sub

#Region "Registers"
    Private Sub SetCtrl(ByVal mask As CtrlBits, ByVal value As Integer)
        SetReg(Regs.Control, CUShort((RegImg(Regs.Control) And Not mask) Or (value And mask)))
    End Sub
    Private Sub SetReg(ByVal reg As Regs, ByVal value As UShort)
        RegImg(reg) = value
        If MotherBoard IsNot Nothing AndAlso MotherBoard.objIF IsNot Nothing AndAlso mvarBaseAddr <> 0 Then
            MotherBoard.SelectDtCard(SlotNumber)
            MotherBoard.objIF.SetRegWord(mvarBaseAddr + reg, value)
        End If
    End Sub
    ''' <summary>DAC idx (0 YIG, 1 clamp, 2 AC gain, 3 DC shift, 4 noise source), 12 bits.</summary>
    Public Property ProgramDAC(ByVal idx As Short) As Integer
        Get
            Return RegImg(Regs.DAC0 + idx)
        End Get
        Set(ByVal value As Integer)
            SetReg(CType(Regs.DAC0 + idx, Regs), CUShort(Math.Max(0, Math.Min(&HFFF, value))))
        End Set
    End Property
    ''' <summary>The two 6-bit noise DACs (0 without, 1 with bias), packed in the noise source DAC.</summary>
    Public Property NoiseDAC(ByVal idx As Short) As Short
        Get
            Return CShort((ProgramDAC(4) >> (6 * idx)) And 63)
        End Get
        Set(ByVal value As Short)
            value = CShort(Math.Max(0, Math.Min(63, value)))
            ProgramDAC(4) = (ProgramDAC(4) And Not (63 << (6 * idx))) Or (value << (6 * idx))
        End Set
    End Property
    Public Property NoiseSourceON As Boolean
        Get
            Return (RegImg(Regs.Control) And CtrlBits.NoiseOn) <> 0
        End Get
        Set(ByVal value As Boolean)
            SetCtrl(CtrlBits.NoiseOn, If(value, CtrlBits.NoiseOn, 0))
        End Set
    End Property
    Public Property BiasStrobeControl As Boolean
        Get
            Return (RegImg(Regs.Control) And CtrlBits.StrobeCtrl) <> 0
        End Get
        Set(ByVal value As Boolean)
            SetCtrl(CtrlBits.StrobeCtrl, If(value, CtrlBits.StrobeCtrl, 0))
        End Set
    End Property
    Private mvarStrobe As BStrobeVals = BStrobeVals.brelease
    Public Property StrobeBias As BStrobeVals
        Get
            Return mvarStrobe
        End Get
        Set(ByVal value As BStrobeVals)
            SetCtrl(CtrlBits.StrobeOn, If(value = BStrobeVals.bon, CtrlBits.StrobeOn, 0))
            mvarStrobe = value
        End Set
    End Property
    Public Property BiasSource As Boolean
        Get
            Return (RegImg(Regs.Control) And CtrlBits.BiasSource) <> 0
        End Get
        Set(ByVal value As Boolean)
            SetCtrl(CtrlBits.BiasSource, If(value, CtrlBits.BiasSource, 0))
        End Set
    End Property
    Public Property LowVoltageSelect As Boolean
        Get
            Return (RegImg(Regs.Control) And CtrlBits.LowVoltage) <> 0
        End Get
        Set(ByVal value As Boolean)
            SetCtrl(CtrlBits.LowVoltage, If(value, CtrlBits.LowVoltage, 0))
        End Set
    End Property
    ''' <summary>0 FMR, 1 QST, 2 external spectrum analyser.</summary>
    Public Property OperationMode As Short
        Get
            Return CShort((RegImg(Regs.Control) And CtrlBits.OpMode) >> 4)
        End Get
        Set(ByVal value As Short)
            SetCtrl(CtrlBits.OpMode, (value And 3) << 4)
        End Set
    End Property
    Public Property SelectDCGain As Short
        Get
            Return CShort((RegImg(Regs.Control) And CtrlBits.DCGainSel) >> 6)
        End Get
        Set(ByVal value As Short)
            SetCtrl(CtrlBits.DCGainSel, (value And 3) << 6)
        End Set
    End Property
    ''' <summary>Closes relay (1-6) for ms milliseconds.</summary>
    Public Sub SetSpectrumRelays(ByVal relay As Short, ByVal ms As Integer)
        SetCtrl(CtrlBits.Relays, 1 << (8 + relay))
        Threading.Thread.Sleep(ms)
        SetCtrl(CtrlBits.Relays, 0)
    End Sub
    ''' <summary>The detector clamp (0-5 V on the clamp DAC).</summary>
    Public Property ClampVoltage As Single
        Get
            Return mvarClampV
        End Get
        Set(ByVal value As Single)
            ProgramDAC(1) = CInt(value / 5.0F * &HFFF)
            mvarClampV = ProgramDAC(1) * 5.0F / &HFFF
        End Set
    End Property
    Public Property BiasEna As Boolean
        Get
            Return mvarBiasEna
        End Get
        Set(ByVal value As Boolean)
            MotherBoard.BiasEna() = If(value, CUShort(1 << SlotNumber \ 4), 0US)
            mvarBiasEna = value
        End Set
    End Property
#End Region

#Region "Calibration data"
    Public Property FreqSlope As Single
        Get
            Return CSng(Val(EEI2C.EEGetField(EEFields.FreqSlope)))
        End Get
        Set(ByVal value As Single)
            EEI2C.EESetField(EEFields.FreqSlope, FormatEENum(value, 8))
        End Set
    End Property
    Public Property FreqOffs As Single
        Get
            Return CSng(Val(EEI2C.EEGetField(EEFields.FreqOffs)))
        End Get
        Set(ByVal value As Single)
            EEI2C.EESetField(EEFields.FreqOffs, FormatEENum(value, 8))
        End Set
    End Property
    Public ReadOnly Property DCGain(ByVal idx As Short) As Single
        Get
            Return CSng(Val(EEI2C.EEGetField(EEFields.DCGain0 + idx)))
        End Get
    End Property
    ''' <summary>Whether sweeps program the YIG through the frequency calibration.</summary>
    Public Sub SetApplyFrequency(ByVal doApply As Boolean)
        mvarApplyFreq = doApply
    End Sub

    Private Shared Function ReadTable(ByVal file As String) As SortedList(Of Double, Double)
        Dim t As New SortedList(Of Double, Double)
        If Not IO.File.Exists(file) Then Return t
        For Each line As String In IO.File.ReadAllLines(file).Skip(1)
            Dim v() As String = line.Split(","c)
            If v.Length >= 2 AndAlso IsNumeric(v(0)) AndAlso IsNumeric(v(1)) Then t(Val(v(0))) = Val(v(1))
        Next
        Return t
    End Function
    ''' <summary>Linear interpolation in a (MHz, value) table; def where it is empty.</summary>
    Private Shared Function Interp(ByVal t As SortedList(Of Double, Double), ByVal f As Double, ByVal def As Double) As Double
        If t.Count = 0 Then Return def
        Dim k As IList(Of Double) = t.Keys
        If f <= k(0) Then Return t.Values(0)
        For i As Integer = 1 To k.Count - 1
            If f <= k(i) Then Return t.Values(i - 1) + (t.Values(i) - t.Values(i - 1)) * (f - k(i - 1)) / (k(i) - k(i - 1))
        Next
        Return t.Values(k.Count - 1)
    End Function
    ''' <summary>The equivalent noise bandwidth table (MHz, Hz) of EqNBW.csv; ErrMsg tells what was missing.</summary>
    Public Sub ReadCalibrationFile(ByRef ErrMsg As String)
        EqNBW = ReadTable(AppDataPath & CALDIR & "EqNBW.csv")
        ErrMsg = If(EqNBW.Count = 0, "No EqNBW calibration", "")
    End Sub
    ''' <summary>The detector polynomial (volts to RMS volts) of AmpCoef.csv: one coefficient a line, a0 first.</summary>
    Public Sub ReadAmpCoef(ByRef ErrMsg As String)
        Dim f As String = AppDataPath & CALDIR & "AmpCoef.csv"
        AmpCoef = New Double() {0, 1}
        ErrMsg = "No amplitude coefficients"
        If Not IO.File.Exists(f) Then Exit Sub
        Dim c = IO.File.ReadAllLines(f).Where(Function(l) IsNumeric(l.Split(","c)(0))).Select(Function(l) Val(l.Split(","c)(0))).ToArray()
        If c.Length > 0 Then AmpCoef = c : ErrMsg = ""
    End Sub
    ''' <summary>The amplifier's relative gain over frequency (MHz, gain) of AmpFreqResponse.csv.</summary>
    Public Sub ReadAmpFreqResponse()
        FreqResp = ReadTable(AppDataPath & CALDIR & "AmpFreqResponse.csv")
    End Sub
    ''' <summary>
    ''' New equivalent noise bandwidth from a bias-on trace in dB of a known noise source: at each
    ''' frequency (cals row 0, GHz; row 1, dBm/Hz measured) the bandwidth is the one that brings the
    ''' reading to the source's level (noisesource row 0 MHz, row 1 dBm/Hz). Written to EqNBW.csv.
    ''' </summary>
    Public Sub GenerateNewEQNBW(ByVal cals(,) As Double, ByVal noisesource(,) As Double)
        Dim refT As New SortedList(Of Double, Double)
        For i As Integer = 0 To UBound(noisesource, 2)
            refT(noisesource(0, i)) = noisesource(1, i)
        Next
        IO.Directory.CreateDirectory(AppDataPath & CALDIR)
        Using w As New IO.StreamWriter(AppDataPath & CALDIR & "EqNBW.csv", False)
            w.WriteLine("MHz,EqNBW (Hz)")
            For i As Integer = 0 To UBound(cals, 2)
                Dim mhz As Double = cals(0, i) * 1000.0
                Dim nbw As Double = Interp(EqNBW, mhz, 1) * 10 ^ ((cals(1, i) - Interp(refT, mhz, cals(1, i))) / 10)
                w.WriteLine(mhz & "," & nbw)
            Next
        End Using
        ReadCalibrationFile("")
    End Sub
#End Region

#Region "Measurement"
    ''' <summary>The detector voltage at the YIG's current frequency, averaged over samples.</summary>
    Private Function Detector(ByVal samples As Short) As Double
        MotherBoard.ADCSource = CUShort(1 + 2 * (SlotNumber \ 4))
        Return MotherBoard.MeasVolt(samples) / Math.Max(DCGain(SelectDCGain), 0.000001)
    End Function
    ''' <summary>Detector volts at mhz in the chosen units (see AmpUnits).</summary>
    Private Function ToUnits(ByVal v As Double, ByVal mhz As Double, ByVal MRRes As Double) As Double
        Dim vr As Double = 0
        For k As Integer = 0 To UBound(AmpCoef)
            vr += AmpCoef(k) * v ^ k
        Next
        If ApplyFrequencyResponse Then vr /= Interp(FreqResp, mhz, 1)
        Dim nbw As Double = If(AmpUnits = ScaleUnits.db_eqnbw Or AmpUnits = ScaleUnits.nV_eqnbw, Interp(EqNBW, mhz, 1), 1)
        Select Case AmpUnits
            Case ScaleUnits.volt : Return v
            Case ScaleUnits.db, ScaleUnits.db_eqnbw
                Return 10 * Math.Log10(Math.Max(vr * vr / MRRes / nbw, 1.0E-30) / 0.001)
            Case Else
                Return 1.0E9 * Math.Abs(vr) / Math.Sqrt(nbw)
        End Select
    End Function
    Private Sub TuneTo(ByVal mhz As Double)
        ProgramDAC(0) = CInt(If(mvarApplyFreq, FreqSlope * mhz + FreqOffs, mhz))
    End Sub

    ''' <summary>
    ''' Sweeps From..To2 (MHz) by Inc. Freqs gets the frequencies (GHz when ScaleFreq, else DAC codes);
    ''' cals row 1 the bias-on and row 2 the bias-off amplitudes (bias toggled at each frequency or
    ''' per sweep, as AlternateBiasDuringSweep says; sweep only leaves row 2 at the bias-on values),
    ''' row 0 their difference. False when the sweep could not run.
    ''' </summary>
    Public Function GetTrace(ByVal From As Single, ByVal To2 As Single, ByVal Inc As Single, ByVal Samples As Short, ByRef Freqs() As Double, ByRef cals(,) As Double, ByVal MRRes As Double) As Boolean
        Try
            Dim n As Integer = If(Inc <= 0, 1, CInt(Math.Floor((To2 - From) / Inc)) + 1)
            ReDim Freqs(n - 1)
            ReDim cals(2, n - 1)
            Dim wasOn As Boolean = BiasEna
            For pass As Integer = 1 To If(AlternateBiasDuringSweep = 1, 2, 1)
                If AlternateBiasDuringSweep = 1 Then BiasEna = (pass = 1)
                For i As Integer = 0 To n - 1
                    Dim mhz As Double = From + i * Inc
                    TuneTo(mhz)
                    Freqs(i) = If(ScaleFreq, mhz / 1000.0, ProgramDAC(0))
                    If AlternateBiasDuringSweep = 2 Then
                        BiasEna = True : cals(1, i) = ToUnits(Detector(Samples), mhz, MRRes)
                        BiasEna = False : cals(2, i) = ToUnits(Detector(Samples), mhz, MRRes)
                    Else
                        cals(pass, i) = ToUnits(Detector(Samples), mhz, MRRes)
                        If AlternateBiasDuringSweep <> 1 Then cals(2, i) = cals(1, i)
                    End If
                    cals(0, i) = cals(1, i) - cals(2, i)
                Next
            Next
            If AlternateBiasDuringSweep = 1 Or AlternateBiasDuringSweep = 2 Then BiasEna = wasOn
            Return True
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "GetTrace")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Frequency calibration: sweeps the YIG DAC over its span in window-code steps (Freq gets the
    ''' codes, cals rows 0 and 1 the detector volts), takes the two strongest separated peaks as the
    ''' two calibration tones of the EEPROM and sets FreqSlope/FreqOffs from them. 0 when it worked.
    ''' </summary>
    Public Function CalibrateFrequency(ByRef Freq() As Double, ByRef cals(,) As Double, ByVal window As Short, ByRef Status As String) As Short
        window = CShort(Math.Max(1, window))
        Dim n As Integer = &HFFF \ window + 1
        ReDim Freq(n - 1)
        ReDim cals(1, n - 1)
        For i As Integer = 0 To n - 1
            ProgramDAC(0) = i * window
            Freq(i) = ProgramDAC(0)
            cals(0, i) = Detector(8)
            cals(1, i) = cals(0, i)
        Next
        Dim p1 As Integer = 0
        For i As Integer = 1 To n - 1
            If cals(0, i) > cals(0, p1) Then p1 = i
        Next
        Dim p2 As Integer = -1
        For i As Integer = 0 To n - 1
            If Math.Abs(i - p1) > 2 AndAlso (p2 < 0 OrElse cals(0, i) > cals(0, p2)) Then p2 = i
        Next
        If p2 < 0 OrElse cals(0, p1) <= cals(0, p2) * 1.5 Then
            Status = "Frequency calibration: no two calibration tones found"
            Return 1
        End If
        Dim f1 As Double = Val(EEI2C.EEGetField(EEFields.CalFreq1)), f2 As Double = Val(EEI2C.EEGetField(EEFields.CalFreq2))
        Dim lo As Integer = Math.Min(p1, p2), hi As Integer = Math.Max(p1, p2)
        FreqSlope = CSng((Freq(hi) - Freq(lo)) / (f2 - f1))
        FreqOffs = CSng(Freq(lo) - FreqSlope * f1)
        Status = "Frequency calibration: slope " & FreqSlope & ", offset " & FreqOffs
        Return 0
    End Function

    ''' <summary>
    ''' Amplitude calibration on the noise generator: for each noise DAC setting biasFrom..biasTo the
    ''' sweep fromMHz..toMHz by incMHz is read in volts and written to NoiseCal.csv (MHz, DAC, V).
    ''' </summary>
    Public Sub CalibrateNoise(ByVal fromMHz As Single, ByVal toMHz As Single, ByVal incMHz As Single, ByVal biasFrom As Short, ByVal biasTo As Short, ByVal mode As Short)
        Dim units As ScaleUnits = AmpUnits
        AmpUnits = ScaleUnits.volt
        IO.Directory.CreateDirectory(AppDataPath & CALDIR)
        Try
            Using w As New IO.StreamWriter(AppDataPath & CALDIR & "NoiseCal.csv", False)
                w.WriteLine("MHz,NoiseDAC,V")
                NoiseSourceON = True
                For d As Short = biasFrom To biasTo
                    If NSource IsNot Nothing Then NSource.DAC(mode) = d Else NoiseDAC(mode) = d
                    Dim fr() As Double = Nothing, c(,) As Double = Nothing
                    GetTrace(fromMHz, toMHz, incMHz, 32, fr, c, MRResistance)
                    For i As Integer = 0 To UBound(fr)
                        w.WriteLine((fromMHz + i * incMHz) & "," & d & "," & c(1, i))
                    Next
                Next
                NoiseSourceON = False
            End Using
        Finally
            AmpUnits = units
        End Try
    End Sub
    ''' <summary>The same calibration driven by the noise source card (or the card's own noise DACs).</summary>
    Public Sub CalibrateNoise_NSource(ByVal fromMHz As Single, ByVal toMHz As Single, ByVal incMHz As Single, ByVal biasFrom As Short, ByVal biasTo As Short, ByVal mode As Short)
        CalibrateNoise(fromMHz, toMHz, incMHz, biasFrom, biasTo, mode)
    End Sub

    ''' <summary>Head resistance at the mainboard's bias: the voltage read over Samples over the bias.</summary>
    Public Function MeasRes(ByRef Samples As Short) As Double
        Dim Bias As Double = MotherBoard.GetBias
        If Bias = 0 Then Bias = 1.0E-10
        MotherBoard.ADCSource = CUShort(1 + 2 * (SlotNumber \ 4))
        Return 1000 * MotherBoard.MeasVolt(Samples) / Bias
    End Function
#End Region
End Class

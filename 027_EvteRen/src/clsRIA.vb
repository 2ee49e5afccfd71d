Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports EvteRen.modMain

<ComVisible(True), ClassInterface(ClassInterfaceType.AutoDual)> _
Partial Public Class clsRIA
    Inherits clsDTCard

    Implements iConnectHead
    ''' <summary>
    ''' EEPROM layout of the RIA DT card (EEFields): header, then its inductance and resistance calibration.
    ''' </summary>
    Private Sub InitEEPROM()
        EEI2C = NewEEPROM(EEPROM.EETYPE.EEI2C, EEFields.CRCField, "Board ID", BRDIDs(0, 0), "CRC", "0", "Board SN.", "001", "Board Rev.", "A-A", _
            "Inductance Offset", "0", "Inductance Gain", "1", "VCO Bias Delay", "0", "V Offs", "0", _
            "Resistance Offset", "0", "RIA Module SN.", "001", "Enable DC Only", "0")
        EEI2C.ID = BRDIDs(0, 1)
    End Sub

    'To support enhanced error handling
    Private Const ErrModID As String = "clsRIA: "

    Private Const RESETPLLDelay As Single = 20 'ms
    Public EEI2C As EEPROM

#Region "Interface Variables and Properties"
    <ComVisible(True)> Public ReadOnly Property Root() As cls2xMB16
        Get
            Root = MotherBoard
        End Get
    End Property
    Public Overrides Property ParentDev() As clsUnknownDevice
        Get
            ParentDev = MotherBoard
        End Get
        Set(ByVal Value As clsUnknownDevice)
            MotherBoard = Value
        End Set
    End Property
#End Region

    Public Overrides Sub GetCustomProperties(ByRef colObjects As ArrayList, ByRef propDetails(,) As String)
        'WriteCurrent is the name of a property 
        'the name of the property as it will appear in the GUI
        '.Net property name (can be used in OpFields) 
        'Is the property read only
        'Values to readout and record with the OP
        AddCustomProperty("Write Bias Value", "WriteCurrent", False, CStr(Math.Round(-MotherBoard.MaxBias(), 1)) & ";" & CStr(Math.Round(MotherBoard.MaxBias(), 1)), False, colObjects, propDetails, Me)
    End Sub

    Private mvarBiasEna As Boolean
    Public ValidateOption As Short
    Public NumberofChannels As Short
    Public Property WriteCurrent() As Single
        Get
            WriteCurrent = MotherBoard.GetBias()
        End Get
        Set(ByVal Value As Single)
            If Value < -MotherBoard.MaxBias Or Value > MotherBoard.MaxBias Then _
              Throw New Exception("WriteCurent: Value must be within " & CStr(Math.Round(-MotherBoard.MaxBias, 1)) & " .. " & CStr(Math.Round(MotherBoard.MaxBias, 1)))
            ' When bit 0 of ValidateOption is set, the value is range-checked but not written to
            ' the board.
            If (ValidateOption And 1) = 0 Then
                MotherBoard.SetBias(Value)
            End If
        End Set
    End Property

    Public Overrides ReadOnly Property FABNum() As String
        Get
            FABNum = EEI2C.EEGetField(EEFields.BRDID)
        End Get
    End Property

    Public Property InductanceCalFactors(Optional ByVal factorNum As Short = 0) As Double
        Get
            ' Factor 0 is the offset field and factor 1 the next field (gain). Higher numbers read
            ' as 0 and are ignored on write.
            If factorNum <= 1 Then
                InductanceCalFactors = Val(EEI2C.EEGetField(EEFields.InductanceOffset + factorNum))
            Else
                InductanceCalFactors = 0
            End If
        End Get
        Set(ByVal Value As Double)
            If factorNum <= 1 Then
                EEI2C.EESetField(EEFields.InductanceOffset + factorNum, FormatEENum(Value))
            End If
        End Set
    End Property

    ''' <summary>
    ''' dev(0) and dev(1) are the inductance offset and gain (InductanceCalFactors).
    ''' </summary>
    Default Public Shadows Property Item(ByVal factorNum As Short) As Double
        Get
            Return InductanceCalFactors(factorNum)
        End Get
        Set(ByVal Value As Double)
            InductanceCalFactors(factorNum) = Value
        End Set
    End Property

    Public Property ResistanceCalFactors(Optional ByVal factorNum As Short = 0) As Double
        Get
            ' Factor 0 reads VOffs and factor 1 reads ResistanceOffset, the field after it.
            If factorNum <= 1 Then
                ResistanceCalFactors = Val(EEI2C.EEGetField(EEFields.VOffs + factorNum))
            Else
                ResistanceCalFactors = 0
            End If
        End Get
        Set(ByVal Value As Double)
            If factorNum <= 1 Then
                EEI2C.EESetField(EEFields.VOffs + factorNum, FormatEENum(Value))
            End If
        End Set
    End Property

    Public Overrides ReadOnly Property DeviceName(Optional ByVal purpose As Byte = 0) As String
        Get
            Select Case purpose
                Case 0
                    ' For example: "[2] RIA DT CARD - 5".
                    DeviceName = "[" & CStr(MotherBoard.SlotNumber) & "] " & BRDIDs(0, 1) & " - " & CStr(SlotNumber)
                Case 1
                    DeviceName = "EvteRen.clsRIA"
                Case Else
                    DeviceName = ""
            End Select
        End Get
    End Property

    Public Property BiasEna() As Boolean
        Get
            BiasEna = mvarBiasEna
        End Get
        Set(ByVal Value As Boolean)
            If Value Then
                ' SlotNumber \ 4 selects the enable bit, so slot 5 gives 1 << 1 = 2. Disabling
                ' writes 0, which clears every enable bit, not only this card's.
                MotherBoard.BiasEna() = (1 << SlotNumber \ 4)
            Else
                MotherBoard.BiasEna() = 0
            End If
            mvarBiasEna = Value
        End Set
    End Property

    Private Property iConnectHead_Connect(Optional ByVal objsys As Object = Nothing) As Boolean Implements iConnectHead.ConnectHead
        Get
            iConnectHead_Connect = BiasEna
        End Get
        Set(ByVal Value As Boolean)
            If Value = True Then
                ResetPLLCond()
                ' Bias is zeroed before enabling, so connecting never applies a bias left from
                ' earlier.
                MotherBoard.SetBias(0)
                BiasEna = True
            Else
                BiasEna = False
            End If
        End Set
    End Property

    Private Enum ADCSrc As UShort
        Res_0 = &H1
        VCO_0 = &H2
        Res_1 = &H3
        VCO_1 = &H4
    End Enum
    Private Enum EEFields As Short
        BRDID = 0
        CRCField = 1
        BRDSN = 2
        brdRev = 3
        InductanceOffset = 4
        InductanceGain = 5
        VCOBiasDel = 6
        VOffs = 7
        ResistanceOffset = 8
        RIAModSN = 9
        enableDCOnly = 10
    End Enum

    ''' <summary>
    ''' Measure Inductance 
    ''' </summary>
    ''' <param name="NumSamples">No. of samples to measure and average</param>
    ''' <param name="RetArray">NumSamples samples of Inductance(mV) are returned as a reference in this array</param>
    ''' <returns>Average Inductance</returns>
    ''' <remarks>Inductance of sensor is directly proportional to Drive Current at VCO and can be used to measure mass of deposit material.</remarks>
    Public Function Inductance(ByRef NumSamples As Short, ByRef RetArray() As Single) As Double
        Dim BurstSum(1) As UShort

        Inductance = 0
        Try
            Dim Bias As Double = InductanceCalFactors(0)
            Dim Gain As Double = InductanceCalFactors(1)
            Dim BurstCount As Integer
            ReDim RetArray(NumSamples - 1)

            Dim i As Integer, dataSum As Integer = 0
            If Val(EEI2C.EEGetField(EEFields.enableDCOnly)) = 0 Then MotherBoard.SelectDTBurstChannel(SlotNumber \ 4) 'Single AC Channel is selected
            Dim VCODelay As Single = EEI2C.EEGetField(EEFields.VCOBiasDel)
            ' Spins until at least VCOBiasDel milliseconds (from EEPROM) have passed on the
            ' mainboard's bias timer, so the reading is not taken while the VCO is still settling
            ' after a bias change.
            Do : Loop Until CType(MotherBoard.SetBiasTimer, Stopwatch).ElapsedMilliseconds >= VCODelay
            ' This first burst is discarded so that averaging from earlier bursts does not leak
            ' into the samples.
            MotherBoard.MeasureDTBurst(BurstSum) 'clear Averaging
            GTimer.Wait(3)

            For i = 0 To UBound(RetArray)
                MotherBoard.MeasureDTBurst(BurstSum)
                ' The burst sum arrives as two 16-bit words, high word in index 1. For example,
                ' words 5 and 1 give 65541, which scales by 1/2048 to about 32.0 before gain and
                ' offset.
                BurstCount = CInt(BurstSum(1)) << 16 Or BurstSum(0)
                RetArray(i) = CSng(BurstCount * (1 / 2 ^ 11) * Gain + Bias)
                dataSum += BurstCount
                GTimer.Wait(3)
            Next i
            ' After the loop, i equals the sample count, so this averages over every sample. For
            ' example, 3 samples summing 6144 give 1.0 before gain and offset.
            Inductance = (dataSum / i) * (1 / 2 ^ 11) * Gain + Bias
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "Inductance") 'log, send mail if configured
        End Try
    End Function
    Public Sub New()
        MotherBoard = New cls2xMB16

        ReDim BRDIDs(0, 1)
        BRDIDs(0, 0) = "11425"
        BRDIDs(0, 1) = "RIA DT CARD"

        NumberofChannels = 1

        InitEEPROM()
    End Sub

    Function SerialNumber() As String
        SerialNumber = EEI2C.EEGetField(EEFields.BRDSN)
    End Function

    Public Overrides Sub Initialize(ByRef mboard As cls2xMB16, ByVal DTNum As Short)
        Try
            Dim logText As String
            MyBase.Initialize(mboard.objIF, DTNum)
            MotherBoard = mboard
            SlotNumber = DTNum
            ' Card group in bit 9 upward, mainboard slot * 3 + 1 in bits 4 upward, low bit set.
            ' For example, card slot 4 on mainboard slot 0 gives &HE211.
            mvarBaseAddr = &HE000 Or ((SlotNumber >> 2) << 9) Or (((1 + MotherBoard.SlotNumber * 3) << 4)) Or 1
            logText = "[" & CStr(MotherBoard.SlotNumber) & "] "

            EEI2C.objIF = MotherBoard.objIF
            EEI2C.Address = CUShort(&H8020 + MotherBoard.SlotNumber)
            EEI2C.SubAddress = SlotNumber
            EEI2C.EEReceive()
            ' The card counts as present only if the EEPROM read succeeded and field 0 matches
            ' BRDIDs(0, 0). The EEPROM is added to the list either way.
            If (EEI2C.Initialized = EEPROM.EEINIT.SUCCESS) And (EEI2C.EEGetReadField(EEFields.BRDID) = BRDIDs(0, 0)) Then
                EEI2C.ID = logText & BRDIDs(0, 1) & " @ " & CStr(SlotNumber)
                ' Seeds the write image from the read image before any field is changed.
                EEI2C.EEImageCopyReadToWrite()
                mvarPresent = True
                MotherBoard.objIF.UpdateUserStatus(EEI2C.ID & " was detected")
            End If
            EEPROMS.Add(EEI2C)

            'Runtime Initialization
            MotherBoard.BiasRange = 3
            MotherBoard.PowerOnDTBoard(SlotNumber \ 4, True)
            ResetPLL() 'Initialize
            MotherBoard.SelectDTBurstChannel(SlotNumber \ 4) 'Single AC Channel is selected

        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "Initialize") 'log, send mail if configured
        End Try
    End Sub
    Public Overrides Sub Initialize(ByRef pObj As clsRootCOM, ByRef slotnum As Short)
        If Not ParentDev Is Nothing Then
            Initialize(CType(ParentDev, cls2xMB16), slotnum)
        Else
            MyBase.Initialize(pObj, slotnum)
        End If
    End Sub
    Public Sub ResetPLL()
        If MotherBoard IsNot Nothing Then
            MotherBoard.PowerOnDTBoard(SlotNumber \ 4, False)
            ' In DC-only mode the board is left powered off after a reset.
            If Val(EEI2C.EEGetField(EEFields.enableDCOnly)) = 0 Then
                ' The board stays off for RESETPLLDelay ms before power is restored.
                GTimer.Wait(RESETPLLDelay)
                MotherBoard.PowerOnDTBoard(SlotNumber \ 4, True)
            End If
        End If
    End Sub

    Public Sub ResetPLLCond()
        Dim ind As Double
        Dim Gain, Bias As Double
        Bias = InductanceCalFactors(0)
        Gain = InductanceCalFactors(1)
        ' A gain of 0 (uncalibrated EEPROM) is treated as 1 so the division below stays finite.
        If Gain = 0 Then Gain = 1
        ' Inductance returns Gain * raw + Bias, so this undoes the calibration. The 190..300
        ' window is checked on the uncalibrated value.
        ind = (Inductance(CShort(1), Nothing) - Bias) / Gain
        If (ind < 190.0#) Or (ind > 300.0#) Then ResetPLL()
    End Sub

    Public Overrides Sub ShutDownDevice()
        ' Errors while releasing the EEPROM are ignored. The mainboard reference is dropped first.
        MotherBoard = Nothing : Try : EEI2C.objIF = Nothing : EEPROMS.Clear() : Catch : End Try
    End Sub

    ''' <summary>
    ''' Measure Resistance
    ''' </summary>
    ''' <param name="Samples">No. of samples to measure and average</param>
    ''' <returns>Average Measured Resistance (ohm)</returns>
    ''' <remarks>Current is drawn from a voltage source via a series resistor(10K). It therefore has a 1mA constant current source. 
    ''' The voltage source is modulated in 1mA steps until the desired current(bias value) is reached. So Vbase + i x ImA(Vmonitor x i) = Bias x 10000
    ''' Therefore Resistance is given by, Vmonitor x 1mA(i.e Vmon x 1000)</remarks>
    Public Function MeasRes(ByRef Samples As Short) As Double
        Dim Bias As Double = MotherBoard.GetBias
        ' Zero bias becomes 1e-10 to avoid division by zero, which yields a very large resistance.
        If Bias = 0 Then Bias = 1.0E-10
        ' Gives 1 or 3, matching ADCSrc.Res_0 and Res_1 for card groups 0 and 1.
        MotherBoard.ADCSource = 1 + 2 * (SlotNumber \ 4)
        ' R = (1000 * V + Voffs) / Bias + Roffs. For example, 0.05 V at bias 1 with zero factors
        ' gives 50.
        MeasRes = (1000 * MotherBoard.MeasVolt(Samples) + ResistanceCalFactors(0)) / Bias
        MeasRes = MeasRes + ResistanceCalFactors(1)
    End Function

    Public Function MeasVCO(ByRef Samples As Short) As Double
        ' Gives 2 or 4, matching ADCSrc.VCO_0 and VCO_1.
        MotherBoard.ADCSource = 2 + 2 * (SlotNumber \ 4)
        MeasVCO = MotherBoard.MeasVolt(Samples)
    End Function

    Friend Function CalibrateInductance() As String
        Dim i, NumRtns As Short
        Dim VCOReads() As Double, InductanceRtn() As Double, Gain, Offset, X2V As Double

        CalibrateInductance = "Failed"
        Try
            NumRtns = 1
            ' Indices 0..NumRtns, so two inductors are measured.
            ReDim VCOReads(NumRtns), InductanceRtn(NumRtns)

            ' Factors are reset to 0 and 1 so Inductance returns uncalibrated readings for the
            ' fit.
            Dim prevOffset As Double = InductanceCalFactors(0), prevGain As Double = InductanceCalFactors(1)
            InductanceCalFactors(0) = 0 'Clear off previous cal factors
            InductanceCalFactors(1) = 1

            'Apply a Voltage of 1V across a 10M Resistor and transfer the drive current to the sensor to become output. (I=1V/10M)
            'Read What Gain and what Offset the 2xMB16 + RIA + WCC + DrvRIA reads for such an input (1uA - see above)..... 
            '(This Gain & Offset are represent the signal conditioning in Hz/uA and Vbase(Offset) and is determined for each individual assembly)
            'This gain and offset can be used for correction when reading the VCO for real Inductances
            Dim s As String
            For i = 0 To NumRtns
                s = "Connect Inductor #" & (i) & ", then click OK to continue"
                If gUserMsgBox(s, MsgBoxStyle.OkCancel, "EvteRen") = MsgBoxResult.Cancel Then
                    InductanceCalFactors(0) = prevOffset
                    InductanceCalFactors(1) = prevGain
                    Exit Function
                End If

                'Read the Inductance
                VCOReads(i) = Inductance(255, Nothing)
                InductanceRtn(i) = Val(InputBox("Measured frequency is " & VCOReads(i).ToString("F3") & ". Enter its Inductance value now.", , 0))
            Next i

            ' The fitted offset and gain map raw readings onto the entered inductances.
            Quasi97.regress.RegressionLin2(VCOReads, InductanceRtn, NumRtns, Offset, Gain, X2V)

            InductanceCalFactors(0) = Offset
            InductanceCalFactors(1) = Gain
            CalibrateInductance = "Success - found Gain:" & CStr(InductanceCalFactors(1)) & "  Offset:" & CStr(InductanceCalFactors(0))
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "CalibrateInductance") 'log, send mail if configured
        End Try
    End Function

    Friend Function CalibrateResistance() As String
        Dim i, NumRtns As Short
        Dim Rtn() As Double, Gain, Offset As Double, R() As Double

        CalibrateResistance = "Failed"
        Try
            NumRtns = 4
            ReDim R(NumRtns), Rtn(NumRtns)

            ResistanceCalFactors(0) = 0 'Clear off previous cal factors
            ResistanceCalFactors(1) = 1

            'conneted to the RIA assembly a resistor from 20 to 180 ohm (usually, but depends on design)
            Dim s As Double
            s = Val(InputBox("Connect a resistor, type in the value of it and click OK.", , 0))
            For i = 0 To NumRtns
                ' Bias steps are 0, 10, 20, 30 and 40.
                R(i) = i * 10
            Next
            BiasEna = True
            MotherBoard.ADCSource = 1 + 2 * (SlotNumber \ 4)
            For i = 0 To NumRtns
                'apply voltage to the DAC and keep it applied, to let the resistor heat up.
                MotherBoard.SetBias(R(i))
                ' 100 ms lets the resistor heat up at each bias step before reading.
                GTimer.Wait(100)
                Rtn(i) = 1000 * MotherBoard.MeasVolt(128)
                'Read what Gain and what Offset (Vbase) the 2xMB16 + RIA + WCC + Resist reads for such a resistor
                '(This Gain & Offset represent the signal conditioning in ohm/mA and Vbase(Offset) and is determined for each individual assembly)
                'This gain and offset can be used for correction when reading a Resistance
            Next
            BiasEna = False

            Quasi97.regress.RegressionLin2(R, Rtn, NumRtns, Offset, Gain, 0.0)
            ' The fitted slope must be within 10% of the entered resistor. For example, 100 ohm
            ' with a slope of 95 passes.
            If (Math.Abs(Gain - s) / s > 0.1) Then
                CalibrateResistance = "Failed - Gain <> Resistance"
            Else
                ' Voffs is stored negated so MeasRes cancels the fitted intercept. Roffs is what
                ' remains between the entered value and the slope.
                ResistanceCalFactors(0) = -Offset
                ResistanceCalFactors(1) = s - Gain
                CalibrateResistance = "Success - found Voffs:" & CStr(ResistanceCalFactors(0)) & "  Roffs:" & CStr(ResistanceCalFactors(1))
            End If
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "CalibrateResistance") 'log, send mail if configured
        End Try
        ' Bias is switched off again even when an exception ended calibration early.
        BiasEna = False
    End Function

End Class

' Drives a preamp through masked register writes made with pIO.SetRegBits(register, mask, value),
' turning physical settings (heater voltage and power, sensor bias, read bias, write current,
' gain) into DAC codes. Each setter subtracts the minimum, divides by the step, rounds, caches the
' value the code really gives, and writes the code into its bit field; getters return only the
' cached value. Initialize2 must run first: it attaches the host object and hardware, registers
' tests, sets supplies and fills the gain table. PowerUp then clears the registers, re-applies
' every cached setting and leaves the preamp faulted. RunStress swaps heater and sensor settings
' during stress runs.
Option Strict Off
Option Explicit On
Imports PreampBaseNET



Public Class Preamp
    Inherits PreampBaseNET.clsPreampBase


    ''' <summary>
    ''' Prefix passed to ExceptionHandler so errors from this class can be told apart.
    ''' </summary>
    Private Const ErrModID As String = "Preamp: "
    ''' <summary>
    ''' Replaced wholesale by the "Head List" control event.
    ''' </summary>
    Public HdList As New DataTable
    Public AutoCalOK As Single
    Private mvarID As String
    Private saveHeadSelect As Integer
    Private mvarWriteCurrentMax As Double
    Private mvarWriteCurrentMin As Double
    Private mvarReadBiasMax As Double
    Private mvarReadBiasMin As Double
    Private mvarNumberOfHeads As Integer
    Private mvarWriteCurrentRes As Double
    Private mvarReadBiasRes As Double
    Private mvarFeatureVector As Double
    Private mvarPreampGain As Double
    Private SavePreampGain As Double
    Private mvarDataBitMask As Long
    Private ACBiasIndependentFromBHVBias As Boolean
    Private mvarSoftBiasEnab As Integer
    Private QSTSupportsABHVOffsetOverride As Boolean

    ''' <summary>
    ''' Cleared when PowerUp fails daughter-card validation; while False,
    ''' StartStopDeviceTerminateCleanup vetoes every start request.
    ''' </summary>
    Public daughterCardCheckFlag As Boolean = True

    Public Property AMUX_FLT_BIT() As Integer
        Get

        End Get

        Set(ByVal Value As Integer)

        End Set
    End Property

    Public Property Revision() As Integer
        Get
            ' Later matches override earlier ones, so an ID holding both "AEA" and "BAA" gives 3.
            ' With the default ID "Sample" none match and the result is 1.
            Revision = 1

            If InStr(ID, "AAA") > 0 Then
                Revision = 0
            End If

            If InStr(ID, "AEA") > 0 Then
                Revision = 2
            End If

            If InStr(ID, "BAA") > 0 Then
                Revision = 3
            End If

        End Get

        Set(ByVal DeviceRevision As Integer)

        End Set
    End Property

    Private mvarRFHDV As Single
    Public ReadOnly Property FHDVMin() As Single
        Get

            '   Max voltage controlled by DAC 0: 3.519V;
            '   Voltage resolution is 13.8mV.
            FHDVMin = 0

        End Get
    End Property

    Public ReadOnly Property FHDPMin() As Single
        Get

            FHDPMin = 0

        End Get
    End Property

    Public ReadOnly Property FHDVMax() As Single
        Get
            ' 3.519 V is 255 steps of 0.0138 V (255 × 0.0138 = 3.519), the most one byte of
            ' register 1 holds.
            FHDVMax = 3.519

        End Get
    End Property

    Public ReadOnly Property FHDPMax() As Single
        Get

            If Revision >= 2 Then
                ' Both pairs fill one byte: 255 × 0.7 = 178.5 and 255 × 0.69 = 175.95.
                FHDPMax = 178.5
            Else
                FHDPMax = 175.95
            End If

        End Get
    End Property

    Public ReadOnly Property FHDVInc() As Single
        Get

            FHDVInc = 0.0138

        End Get
    End Property

    Public ReadOnly Property FHDPInc() As Single
        Get

            If Revision >= 2 Then
                FHDPInc = 0.7
            Else
                FHDPInc = 0.69
            End If

        End Get
    End Property

    Public Property RFHDV() As Single
        Get

            RFHDV = mvarRFHDV

        End Get

        Set(ByVal Value As Single)
            Dim locIval As Short

            ' Under Option Strict Off the quotient is rounded into a Short. For 1.0 V, 1.0 /
            ' 0.0138 = 72.46 gives code 72, so RFHDV then reads back 72 × 0.0138 = 0.9936 V.
            locIval = (Value - FHDVMin) / FHDVInc

            ' Zero or negative input forces both the code and the cached value to 0. Only positive
            ' values produce a non-zero code.
            If (Value > 0) Then
                mvarRFHDV = locIval * FHDVInc + FHDVMin
            Else
                mvarRFHDV = 0
                locIval = 0
            End If

            ' GetBytes/ToInt16 turns the Integer &HFF00 into the signed 16-bit mask -256, so the
            ' code lands in the upper byte of register 1.
            pIO.SetRegBits(1, BitConverter.ToInt16(BitConverter.GetBytes(&HFF00), 0), locIval)
            ' Bit 15 of register 3 is left set by the voltage setters. Because RFHDP and WFHDP
            ' clear it, whichever heater setter ran last decides that bit.
            pIO.SetRegBits(3, BitConverter.ToInt16(BitConverter.GetBytes(&H8000), 0), 1)
        End Set
    End Property

    Private mvarRFHDP As Single
    Public Property RFHDP() As Single
        Get

            RFHDP = mvarRFHDP

        End Get

        Set(ByVal Value As Single)
            Dim locIval As Long

            ' At revision 2 or above, 50 mW gives 50 / 0.7 = 71.43, rounded to 71, cached as 49.7
            ' mW.
            locIval = CInt((Value - FHDPMin) / FHDPInc)

            If (Value > 0) Then
                mvarRFHDP = locIval * FHDPInc + FHDPMin
            Else
                mvarRFHDP = 0
                locIval = 0
            End If

            ' Power setters clear bit 15 of register 3 before writing the code. The voltage setters
            ' set that bit after writing.
            pIO.SetRegBits(3, BitConverter.ToInt16(BitConverter.GetBytes(&H8000), 0), 0)
            ' Shares the upper byte of register 1 with RFHDV, so setting one overwrites the
            ' other's code.
            pIO.SetRegBits(1, BitConverter.ToInt16(BitConverter.GetBytes(&HFF00), 0), locIval)

        End Set
    End Property

    Private mvarWFHDV As Single
    Public Property WFHDV() As Single
        Get

            WFHDV = mvarWFHDV

        End Get

        Set(ByVal Value As Single)
            Dim locIval As Long

            locIval = CInt((Value - FHDVMin) / FHDVInc)

            If (Value > 0) Then
                mvarWFHDV = locIval * FHDVInc + FHDVMin
            Else
                mvarWFHDV = 0
                locIval = 0
            End If

            ' The write heater uses the lower byte of register 1. The read heater uses the upper
            ' byte.
            pIO.SetRegBits(1, &HFF, locIval)
            pIO.SetRegBits(3, BitConverter.ToInt16(BitConverter.GetBytes(&H8000), 0), 1)
        End Set
    End Property

    Private mvarWFHDP As Single
    Public Property WFHDP() As Single
        Get

            WFHDP = mvarWFHDP

        End Get

        Set(ByVal Value As Single)
            Dim locIval As Long

            locIval = CInt((Value - FHDPMin) / FHDPInc)

            If (Value > 0) Then
                mvarWFHDP = locIval * FHDPInc + FHDPMin
            Else
                mvarWFHDP = 0
                locIval = 0
            End If

            pIO.SetRegBits(3, BitConverter.ToInt16(BitConverter.GetBytes(&H8000), 0), 0)
            pIO.SetRegBits(1, &HFF, locIval)

        End Set
    End Property

    ' 2002 USB Preamp control. Programmable Ammeter control.
    Private mvarSensEN As Integer
    Public Property SensEN() As Integer

        Get

            SensEN = mvarSensEN

        End Get

        Set(Value As Integer)
            mvarSensEN = Value
            ' Disabling also zeroes the bias code in the top nibble of register 13 but keeps
            ' mvarSensBias, so SensBias still reports the old value. Any non-zero value sets bit 1
            ' of register 2.
            If Value = 0 Then
                pIO.SetRegBits(13, BitConverter.ToInt16(BitConverter.GetBytes(&HF000), 0), 0)
                pIO.SetRegBits(2, 2, 0)
            Else
                pIO.SetRegBits(2, 2, 1)
            End If
        End Set
    End Property

    ' 2002 USB Preamp control. 10K Sense resistor voltage compliance control.
    Public ReadOnly Property SensMin() As Single
        Get
            ' Each revision's range spans 15 steps, matching the 4-bit field in register 13: (230
            ' − 50) / 12 = 15 and (235.61 − 49.01) / 12.44 = 15.
            If Revision = 3 Then
                SensMin = 49.01
            ElseIf Revision = 2 Then
                SensMin = 49.15
            ElseIf Revision = 0 Then
                SensMin = 40
            Else
                SensMin = 50
            End If
        End Get
    End Property

    Public ReadOnly Property SensMax() As Single
        Get
            If Revision = 3 Then
                SensMax = 235.61
            ElseIf Revision = 2 Then
                SensMax = 232.45
            ElseIf Revision = 0 Then
                SensMax = 205
            Else
                SensMax = 230
            End If
        End Get
    End Property

    Public ReadOnly Property SensInc() As Single
        Get
            If Revision = 3 Then
                SensInc = 12.44
            ElseIf Revision = 2 Then
                SensInc = 12.22
            ElseIf Revision = 0 Then
                SensInc = 11
            Else
                SensInc = 12
            End If
        End Get
    End Property

    Private mvarSensBias As Single
    Public Property SensBias() As Single

        Get

            SensBias = mvarSensBias

        End Get

        Set(Value As Single)
            Dim locIval As Long

            ' At revision 1, 100 mV gives (100 − 50) / 12 = 4.17, so code 4 and a cached 98 mV.
            ' Input below SensMin, such as 30 mV, makes the code negative; it is clamped to 0 and
            ' the cached value becomes SensMin (50).
            locIval = CInt((Value - SensMin) / SensInc)
            If locIval < 0 Then locIval = 0

            If Value > 0 Then
                mvarSensBias = locIval * SensInc + SensMin

            Else
                mvarSensBias = 0
                locIval = 0
            End If

            ' Writes the 4-bit code into the top nibble of register 13, the same field that SensEN
            ' = 0 clears.
            pIO.SetRegBits(13, BitConverter.ToInt16(BitConverter.GetBytes(&HF000), 0), locIval)
        End Set
    End Property

    Public Overrides Property ACTestBias() As Double
        Get
            ACTestBias = mvarACTestBias
        End Get

        Set(ByVal Value As Double)

        End Set
    End Property

    Public Overrides Property BiasSenseGain() As Double
        Get
            BiasSenseGain = mvarBiasSenseGain
        End Get

        Set(ByVal Value As Double)
            mvarBiasSenseGain = Value
        End Set
    End Property

    Public Overrides Sub SetSoftwareBECtrl(data As Short)
        Select Case data
            Case 1
        End Select
        mvarSoftBiasEnab = data
    End Sub

    Public Sub ClearFaultRegister()
        ' Zeroes the low byte of register 7. PowerUp calls this after the register reset.
        pIO.SetRegBits(7, &HFF, 0)
    End Sub

    Public Overrides Property PreampRdxRdyGain() As Single

        Get
            PreampRdxRdyGain = mvarPreampRdxRdyGain
        End Get

        Set(ByVal Value As Single)
            Dim locRD_RD_Gain As Single

            locRD_RD_Gain = Value

            ' Needs an exact match in RDxRDyGainARR, which Initialize2 or the "Preamp Gain List"
            ' event fills. The list index is the 3-bit code, so 15.5 gives index 3 (binary 011).
            Dim ArrIdx = RDxRDyGainARR.FindIndex(Function(o) o = locRD_RD_Gain)

            ' An unlisted gain, or an empty table, leaves both the register and the cached gain
            ' unchanged.
            If ArrIdx < 0 Then Exit Property

            pIO.SetRegBits(4, &H38, ArrIdx)

            mvarPreampRdxRdyGain = locRD_RD_Gain
        End Set

    End Property

    Public Overrides Sub PreampABHV(mode As Boolean)

        ' Writes 2 or 0 into the field masked by &H3F in register 9. Fault_BHV_Mode uses this as
        ' half of its fault and unfault sequence.
        If mode = True Then
            mvarPreampABHV = True

            pIO.SetRegBits(9, &H3F, 2)

        Else
            pIO.SetRegBits(9, &H3F, 0)
            mvarPreampABHV = False
        End If
    End Sub

    Public Sub IdleMode(mode As Integer)

    End Sub

    Public Overrides Sub PowerDown()

        IdleMode(-1)

        ' Bit 0 of register 3 is the bit PowerUp sets to 1. A failed daughter-card check in
        ' PowerUp clears it too.
        pIO.SetRegBits(3, 1, 0)


    End Sub

    ''' <summary>
    ''' Holds seven entries (indices 0–6), one per ExtEventNames member. New fills the names and
    ''' ranges, and RunStress matches incoming event IDs against each entry's eventID field.
    ''' </summary>
    Private ExternalEventNames(6) As ExternalEvent
    Private Structure ExternalEvent
        Dim EventName As String
        Dim eventID As Integer
        Dim AvailList() As String
        Dim RestrictedChoice As Boolean
        Dim ModID As String
    End Structure

    Private Enum ExtEventNames
        eenRFHDV
        eenWFHDV
        eenFHDEN
        eenRFHDP
        eenWFHDP
        eenSensEn
        eenSensBias
    End Enum

    Public Overrides Sub PreampControlEvent(ByVal EventName As String, ByRef RegValArr As Object, ByRef locObj As Object)

        Select Case EventName


            ' For these events, each row i of RegValArr supplies register, mask and value in
            ' columns 0, 1 and 2, applied in row order. Event names not listed here are ignored.
            Case "Preamp PowerUp", "Preamp PowerDown", "Preamp Head Select", "Change Write Current", _
                            "Change Bias Current"
                Dim i As Integer
                For i = RegValArr.LowerBound(1) To RegValArr.UpperBound(1)
                    pIO.SetRegBits((RegValArr(i, 0)), (RegValArr(i, 1)), (RegValArr(i, 2)))

                Next


            Case Is = "Head List"
                HdList = RegValArr


            Case Is = "Preamp Gain List"
                ' Replacing the gain table changes which values PreampRdxRdyGain accepts and which
                ' code each one maps to.
                RDxRDyGainARR = RegValArr

        End Select
    End Sub

    Public Overrides Sub PowerUp()

        Dim i As Integer

        If Not PowerUpValidateDTCard() Then
            ' The handler is removed before it is added so that repeated failed power-ups leave
            ' only one subscription.
            RemoveHandler CType(qst, Quasi97.Application).QuasiParameters.StartStopDeviceTerminate, AddressOf StartStopDeviceTerminateCleanup
            AddHandler CType(qst, Quasi97.Application).QuasiParameters.StartStopDeviceTerminate, AddressOf StartStopDeviceTerminateCleanup
            pIO.SetRegBits(3, 1, 0)
            ' From here on StartStopDeviceTerminateCleanup cancels start requests until a later
            ' PowerUp passes validation.
            daughterCardCheckFlag = False
            MessageBox.Show("There was a problem configuring your daughter card. If the problem persists, contact Contoso Instruments.")
            Exit Sub
        Else
            daughterCardCheckFlag = True
        End If

        Hdw.PrWrRdMode = 1

        Hdw.BiasEnable = 0

        pIO.SetRegBits(9, &H300, 1)

        For i = 1 To 8
            ' Registers 1–8 and then 10–25 (&HA–&H19) are zeroed in full. Registers 0 and 9 keep
            ' their contents, so head select, read bias, write current and the register 9 fields
            ' survive this reset.
            pIO.SetRegBits(i, BitConverter.ToInt16(BitConverter.GetBytes(&HFFFF), 0), 0)
        Next


        For i = &HA To &H19

            pIO.SetRegBits(i, BitConverter.ToInt16(BitConverter.GetBytes(&HFFFF), 0), 0)

        Next
        ' set the disablex to 1
        pIO.SetRegBits(9, &H400&, 1)

        pIO.SetRegBits(4, 7, 2)


        ' Sets the power bit that PowerDown clears, then clears bit 15 of register 3, which the
        ' heater setters also drive.
        pIO.SetRegBits(3, 1, 1)

        pIO.SetRegBits(3, BitConverter.ToInt16(BitConverter.GetBytes(&H8000), 0), 0)


        ClearFaultRegister()

        ' Saved first because assigning -1 overwrites mvarHeadSelect. Writing -1 and then the
        ' saved value makes the setter write register 0 twice, ending on the saved head.
        saveHeadSelect = mvarHeadSelect
        HeadSelect = -1
        HeadSelect = saveHeadSelect

        ' Reassigning the cached values re-runs the setters, which recompute the DAC codes and
        ' rewrite register 0's fields.
        WriteCurrent = mvarWriteCurrent
        ReadBias = mvarReadBias


        ' A zero gain is skipped because it is not in the table and would be ignored anyway.
        If mvarPreampRdxRdyGain <> 0 Then PreampRdxRdyGain = mvarPreampRdxRdyGain
        ' Re-applies the cached heater powers. WFHDP runs last, so bit 15 of register 3 ends
        ' cleared.
        Pr.RFHDP = Pr.RFHDP
        Pr.WFHDP = Pr.WFHDP

        ' If FHDEN is 0, its setter zeroes all of register 1, removing the power codes written
        ' just above.
        Pr.FHDEN = Pr.FHDEN
        ' PowerUp always ends with the preamp faulted; Fault_BHV_Mode(1) is needed to release it.
        Fault_BHV_Mode(0)

    End Sub

    Public Sub Fault_BHV_Mode(mode As Integer)
        ' The unfault steps run in the reverse order of the fault steps. Any mode other than 0 or
        ' 1 does nothing.
        Select Case mode
            Case 0 ' put the preamp in faulted state

                Hdw.MiscIO(0)
                PreampABHV(True)
            Case 1 'Unfault the preamp
                PreampABHV(False)
                Hdw.MiscIO(1)

        End Select
    End Sub


    Public Overrides Property HeadSelect As Short

        Get


            HeadSelect = mvarHeadSelect

        End Get

        Set(Value As Short)
            mvarHeadSelect = Value
            ' Register 0 is shared: head select uses bits 0–3 (&HF), read bias bits 4–9 (&H3F0)
            ' and write current bits 10–15 (&HFC00).
            pIO.SetRegBits(0, &HF, Value)

        End Set
    End Property

    Public Overrides Sub Initialize2(ByRef qstPtr As Object)

        Dim PinArray As New List(Of PinArrayItem)
        Dim ExceptPinArray As New List(Of PinArrayExceptItem)

        Try
            InitPinArray(PinArray, ExceptPinArray)

            qst = Nothing
            qst = qstPtr

            Dim staticTests As Object = qst.StaticTests


            staticTests.colResultNames = Nothing
            Dim ex As Exception
            Try

                ' Registration errors are swallowed so initialization goes on without stress
                ' events.
                RegisterMyStressEvents(True)

            Catch ex
            End Try

            Hdw = qst.QSTHardware

            Dim verNums As String()

            Try
                verNums = Split(qst.AppVersion, ".")
            Catch ex
                ' If the version cannot be split, zeros are used, which fail the check below.
                verNums = {0, 0, 0}
            End Try

            Dim qstver As Double
            ' Major × 100 + minor + patch / 10000. For example, "7.21.0" gives 721 and passes,
            ' while "7.3.5" gives 703.0005 and is rejected.
            qstver = Val(verNums(0)) * 100 + Val(verNums(1)) + Val(verNums(2)) / 10000
            If qstver < 721 Then
                MsgBox("Quasi97 version 7.21.0 or later is needed.")
                ' Leaving early here or at the hardware check skips the test registration, supply
                ' setup and gain table, so PreampRdxRdyGain finds no gains afterward.
                Exit Sub
            End If

            If Not Hdw.ValidateHardwareVersion(Main.HardwareVersionEnum.HVer2002USB) Then
                MsgBox("Preamp requires QST2002 USB system to run.")
                Exit Sub
            End If

            colHdTestsNET.Clear()
            ColSystemTestsNET.Clear()


            clsPrTemplate.AddTest(ColSystemTestsNET, staticTests, New IdentificationTests())

            clsPrTemplate.AddTest(colHdTestsNET, staticTests, New FaultTests())
            clsPrTemplate.AddTest(colHdTestsNET, staticTests, New DBHVTest())
            clsPrTemplate.AddTest(ColSystemTestsNET, staticTests, New VCCTests())

            clsPrTemplate.AddTest(ColSystemTestsNET, staticTests, New RDXRDYTests())

            clsPrTemplate.AddTest(colHdTestsNET, staticTests, New VCCHeadTests())
            clsPrTemplate.AddTest(ColSystemTestsNET, staticTests, New TempTest())
            ' Revision comes from ID, so the tests registered here depend on the ID set before
            ' Initialize2 runs.
            If Pr.Revision <> 3 Then
                clsPrTemplate.AddTest(ColSystemTestsNET, staticTests, New MDeviceTest())
            End If

            clsPrTemplate.AddTest(colHdTestsNET, staticTests, New WriteRes())
            clsPrTemplate.AddTest(colHdTestsNET, staticTests, New FHDTest())

            If Pr.Revision = 3 Then
                clsPrTemplate.AddTest(ColSystemTestsNET, staticTests, New HMATest())
            End If

            clsPrTemplate.AddTest(colHdTestsNET, staticTests, New SensorTest())

            If Hdw.HardwareModel = "2001Plus" Then
                clsPrTemplate.AddTest(ColSystemTestsNET, staticTests, New PassiveCompTests())
            End If

            PRExt.Initialize3(qst, PinArray, ExceptPinArray, ColSystemTestsNET, colHdTestsNET)

            V1_VOLT = 5 'Volts
            V2_VOLT = 5 'Volts
            V4_VOLT = -3 'Volts

            Hdw.SetVoltReg(1, V1_VOLT)
            Hdw.SetVoltReg(2, V2_VOLT)
            Hdw.SetVoltReg(4, V4_VOLT)

            ' Values are added in code order, so each list index equals the 3-bit value
            ' PreampRdxRdyGain writes.
            RDxRDyGainARR.Clear()
            'Preamp Other Gain
            'B6, B5, B4
            '  0,  0,  0      5.5
            '  0,  0,  1       8
            '  0,  1,  0      11
            '  0,  1,  1     15.5
            '  1,  0,  0     22.5
            '  1,  0,  1     31.5
            '  1,  1,  0      45
            '  1,  1,  1     62.5

            RDxRDyGainARR.Add(5.5)
            RDxRDyGainARR.Add(8)
            RDxRDyGainARR.Add(11)
            RDxRDyGainARR.Add(15.5)
            RDxRDyGainARR.Add(22.5)
            RDxRDyGainARR.Add(31.5)
            RDxRDyGainARR.Add(45)
            RDxRDyGainARR.Add(62.5)

            SavePreampGain = Pr.PreampGain

            ' The same MiscIO(0) call that Fault_BHV_Mode(0) makes when faulting the preamp.
            Hdw.MiscIO(0)


            Hdw.PrWrRdMode = 1

        Catch ex As Exception
            ExceptionHandler("Initialize2", ex, ErrModID)
        End Try
    End Sub

    Public Overrides Property ReadBias As Double
        Get
            ReadBias = mvarReadBias
        End Get

        Set(Value As Double)
            ' Read bias 2 gives (2 − 0.45) / 0.145 = 10.69, rounded to 11, cached as 2.045. The
            ' top value (4.945 − 0.45) / 0.145 = 31 fits the field. Input below the minimum is
            ' clamped to code 0.
            Dim RB_DAC_Code As Long = CInt((Value - mvarReadBiasMin) / mvarReadBiasRes)
            If RB_DAC_Code < 0 Then RB_DAC_Code = 0
            mvarReadBias = RB_DAC_Code * mvarReadBiasRes + mvarReadBiasMin
            pIO.SetRegBits(0, &H3F0, RB_DAC_Code)
        End Set

    End Property
    Public Overrides Property WriteCurrent() As Double

        Get

            WriteCurrent = mvarWriteCurrent

        End Get

        Set(Value As Double)
            ' Write current 30 gives (30 − 8.3) / 3.85 = 5.64, rounded to 6, cached as 31.4. The
            ' top value (66.05 − 8.3) / 3.85 = 15.
            Dim WriteCurrDACCode As Long = CInt((Value - mvarWriteCurrentMin) / mvarWriteCurrentRes)
            If WriteCurrDACCode < 0 Then WriteCurrDACCode = 0
            mvarWriteCurrent = WriteCurrDACCode * mvarWriteCurrentRes + mvarWriteCurrentMin
            pIO.SetRegBits(0, BitConverter.ToInt16(BitConverter.GetBytes(&HFC00), 0), WriteCurrDACCode)
        End Set
    End Property

    Private mvarFHDEN As Integer
    Public Property FHDEN() As Integer
        Get
            FHDEN = mvarFHDEN
        End Get

        Set(Value As Integer)
            mvarFHDEN = Value
            ' Only 0 touches hardware; any other value is only cached. Clearing register 1 leaves
            ' the cached heater values unchanged, so their getters still report the old settings.
            If Value = 0 Then
                pIO.SetRegBits(1, BitConverter.ToInt16(BitConverter.GetBytes(&HFFFF), 0), 0)
            End If
        End Set
    End Property

    Public Sub New()
        ' The ID must be set before the ranges below are built, because the Min and Max properties
        ' read Revision from it. With "Sample" they take the revision 1 limits.
        mvarID = "Sample"
        mvarWriteCurrent = 30
        mvarReadBias = 2
        mvarHeadSelect = 0
        mvarWriteCurrentMax = 66.05
        mvarWriteCurrentMin = 8.3
        mvarWriteCurrentRes = 3.85
        mvarReadBiasMin = 0.45
        mvarReadBiasMax = 4.945
        mvarReadBiasRes = 0.145
        mvarNumberOfHeads = 8
        pIO = New clsPreampIO()
        ' Pr refers to this instance, so calls made through Pr elsewhere in the class reach these
        ' same fields.
        Pr = Me
        ACBiasIndependentFromBHVBias = False

        With ExternalEventNames(ExtEventNames.eenRFHDV)
            .EventName = "Read DFH V"
            ReDim .AvailList(1)
            ' AvailList is a String array, so these limits are stored as text under Option Strict
            ' Off.
            .AvailList(0) = Pr.FHDVMin
            .AvailList(1) = Pr.FHDVMax
            .RestrictedChoice = False
        End With

        With ExternalEventNames(ExtEventNames.eenWFHDV)
            .EventName = "Write DFH V"
            ReDim .AvailList(1)
            .AvailList(0) = Pr.FHDVMin
            .AvailList(1) = Pr.FHDVMax
            .RestrictedChoice = False
        End With

        With ExternalEventNames(ExtEventNames.eenFHDEN)
            .EventName = "FHD Enable"
            ReDim .AvailList(1)
            .AvailList(0) = 0
            .AvailList(1) = 1
            .RestrictedChoice = True
        End With

        With ExternalEventNames(ExtEventNames.eenRFHDP)
            .EventName = "Read DFH P (mW)"
            ReDim .AvailList(1)
            .AvailList(0) = Pr.FHDPMin
            .AvailList(1) = Pr.FHDPMax
            .RestrictedChoice = False
        End With

        With ExternalEventNames(ExtEventNames.eenWFHDP)
            .EventName = "Write DFH P (mW)"
            ReDim .AvailList(1)
            .AvailList(0) = Pr.FHDPMin
            .AvailList(1) = Pr.FHDPMax
            .RestrictedChoice = False
        End With

        With ExternalEventNames(ExtEventNames.eenSensBias)
            .EventName = "Sensor Bias (mV)"
            ReDim .AvailList(1)
            .AvailList(0) = Pr.SensMin
            .AvailList(1) = Pr.SensMax
            .RestrictedChoice = False
        End With

        With ExternalEventNames(ExtEventNames.eenSensEn)
            .EventName = "Sensor Enable"
            ReDim .AvailList(1)
            .AvailList(0) = 0
            .AvailList(1) = 1
            .RestrictedChoice = True
        End With
    End Sub

    Public Overrides Property PreampGain As Double
        Get

            PreampGain = mvarPreampGain

        End Get

        Set(Value As Double)
            mvarPreampGain = Value
        End Set
    End Property

    Public Overrides Property FeatureVector As Double
        Get

            FeatureVector = mvarFeatureVector

        End Get

        Set(Value As Double)
            mvarFeatureVector = Value
        End Set
    End Property

    Private Sub Class_Terminate()
        qst = Nothing
    End Sub

    Public Overrides Property ID As String
        Get

            ID = mvarID

        End Get

        Set(Value As String)
            mvarID = Value


        End Set
    End Property


    Public Overrides Property NumberOfHeads As Short
        Get
            NumberOfHeads = mvarNumberOfHeads
        End Get

        Set(Value As Short)
            mvarNumberOfHeads = Value
        End Set
    End Property

    Public Overrides Property ReadBiasMax As Double
        Get
            ReadBiasMax = mvarReadBiasMax
        End Get

        Set(Value As Double)
            mvarReadBiasMax = Value
        End Set
    End Property

    Public Overrides Property ReadBiasMin As Double
        Get


            ReadBiasMin = mvarReadBiasMin

        End Get

        Set(Value As Double)
            mvarReadBiasMin = Value
        End Set
    End Property

    Public Overrides Property ReadBiasRes As Double
        Get
            ReadBiasRes = mvarReadBiasRes
        End Get

        Set(Value As Double)
            mvarReadBiasRes = Value
        End Set
    End Property

    Public Overrides Property WriteCurrentMax As Double
        Get


            WriteCurrentMax = mvarWriteCurrentMax

        End Get

        Set(Value As Double)
            mvarWriteCurrentMax = Value
        End Set
    End Property

    Public Overrides Property WriteCurrentMin As Double
        Get
            WriteCurrentMin = mvarWriteCurrentMin
        End Get

        Set(Value As Double)
            mvarWriteCurrentMin = Value
        End Set
    End Property

    Public Overrides Property WriteCurrentRes As Double
        Get
            WriteCurrentRes = mvarWriteCurrentRes
        End Get

        Set(Value As Double)
            mvarWriteCurrentRes = Value
        End Set
    End Property

    Public Overrides Property DataBitMask As Integer
        Get
            DataBitMask = mvarDataBitMask
        End Get

        Set(Value As Integer)
            mvarDataBitMask = Value
        End Set
    End Property

    Public Enum StressMode
        strStoreParams = 1
        strReStoreParams
        strRunStress
    End Enum

    Public Enum VorI
        Cur
        Volt
    End Enum

    Private Sub CustomStressEvents_RunStress(mode As Integer, eventID As Integer, StressParam As String)
        ' Forwards to RunStress. The Integer arguments are narrowed to Short under Option Strict
        ' Off.
        RunStress(mode, eventID, StressParam)
    End Sub

    Public Overrides Sub RunStress(ByVal mode As Short, ByVal eventID As Short, ByRef StressParam As String)
        Dim parObj As Object
        Dim strOld As String

        ' Mode values follow StressMode. Mode 2 (restore) has no case and does nothing.
        Select Case mode
            Case 1 'Store Stress Parameters at start of stress
                parObj = qst.CustomStressParameters.CurrentParamLayer
                ' Registers each of the seven parameters in the current parameter layer by its
                ' eventID.
                parObj.AddParam(ExternalEventNames(ExtEventNames.eenRFHDV).eventID, False)
                parObj.AddParam(ExternalEventNames(ExtEventNames.eenWFHDV).eventID, False)
                parObj.AddParam(ExternalEventNames(ExtEventNames.eenFHDEN).eventID, False)
                parObj.AddParam(ExternalEventNames(ExtEventNames.eenRFHDP).eventID, False)
                parObj.AddParam(ExternalEventNames(ExtEventNames.eenWFHDP).eventID, False)
                parObj.AddParam(ExternalEventNames(ExtEventNames.eenSensBias).eventID, False)
                parObj.AddParam(ExternalEventNames(ExtEventNames.eenSensEn).eventID, False)

            Case 3 'run stress
                ' If two entries share an eventID, only the first matching case runs.
                Select Case eventID
                    Case ExternalEventNames(ExtEventNames.eenFHDEN).eventID
                        ' Each case sets the new value and returns the previous one through the
                        ' ByRef StressParam. For example, with RFHDV at 0.9936 and StressParam
                        ' "2", RFHDV becomes 145 × 0.0138 = 2.001 and StressParam becomes
                        ' "0.9936".
                        strOld = Pr.FHDEN
                        ' FHDEN uses Val, which yields 0 for non-numeric text. The other cases use
                        ' CSng, which throws on such text.
                        Pr.FHDEN = Val(StressParam)
                        StressParam = strOld
                    Case ExternalEventNames(ExtEventNames.eenRFHDV).eventID
                        strOld = Pr.RFHDV
                        Pr.RFHDV = CSng(StressParam)
                        StressParam = strOld
                    Case ExternalEventNames(ExtEventNames.eenWFHDV).eventID
                        strOld = Pr.WFHDV
                        Pr.WFHDV = CSng(StressParam)
                        StressParam = strOld
                    Case ExternalEventNames(ExtEventNames.eenRFHDP).eventID
                        strOld = Pr.RFHDP
                        Pr.RFHDP = CSng(StressParam)
                        StressParam = strOld
                    Case ExternalEventNames(ExtEventNames.eenWFHDP).eventID
                        strOld = Pr.WFHDP
                        Pr.WFHDP = CSng(StressParam)
                        StressParam = strOld
                    Case ExternalEventNames(ExtEventNames.eenSensBias).eventID
                        strOld = Pr.SensBias
                        Pr.SensBias = CSng(StressParam)
                        StressParam = strOld
                    Case ExternalEventNames(ExtEventNames.eenSensEn).eventID
                        strOld = Pr.SensEN
                        Pr.SensEN = CSng(StressParam)
                        StressParam = strOld
                End Select
        End Select

    End Sub

    Private Sub CustomStressEvents_ValidateStressParam(eventID As Integer, StressParam As String, isValidParam As Boolean)
        ValidateStressParam(eventID, StressParam, isValidParam)
    End Sub
    Public Overrides Sub ValidateStressParam(ByVal eventID As Short, ByRef StressParam As String, ByRef isValidParam As Boolean)
        ' not implemented ever

        isValidParam = True
    End Sub
    Public Overrides Sub Dispose()

        Try
            ' Unregisters events and drops references, swallowing any exception so disposal always
            ' completes.
            RegisterMyStressEvents(False)
            If qst IsNot Nothing Then RemoveHandler CType(qst, Quasi97.Application).QuasiParameters.StartStopDeviceTerminate, AddressOf StartStopDeviceTerminateCleanup

            qst = Nothing

            If Not Pr.InterfaceObj Is Nothing Then
                Pr.InterfaceObj = Nothing
            End If

            Pr = Nothing
        Catch ex As Exception
        End Try

    End Sub

    Private mvarMiscIO As Integer

    Private Sub StartStopDeviceTerminateCleanup(ByRef state As Boolean)
        ' Fires when a start is requested; after a failed daughter-card check it cancels the start
        ' both through the ByRef state and the host's Start flag.
        If state = True And daughterCardCheckFlag = False Then
            state = False
            qst.QuasiParameters.Start = False
        End If
    End Sub
End Class

' Configures a preamp through register writes on pIO and connects it to the Quasi97 host
' application. The constructor publishes the instance as Main.Pr. Initialize2 binds the host,
' builds the test collections and the gain table, and sets supply voltages. PowerUp then validates
' the setup, zeroes and re-enables registers, and replays the cached settings. Most setters
' quantise a requested value to a DAC step, keep the quantised value in an mvar field and write
' the step index into a register field; several limits depend on the ID string. Custom stress
' events let the host swap these settings per test and receive the previous value back.
Imports System.Windows.Forms
Imports Quasi97
Imports PreampBaseNET

Public Class Preamp
    Inherits clsPreampBase

    ''' <summary>
    ''' Passed as the module prefix to Main.ExceptionHandler so logged errors show which class
    ''' raised them.
    ''' </summary>
    Const ErrModID As String = "Preamp: "
    ''' <summary>
    ''' Replaced wholesale when a "Head List" control event arrives; the shown code only stores it.
    ''' </summary>
    Public HdList As New DataTable
    Private mvarID As String
    Private mvarWriteCurrentMax As Double
    Private mvarWriteCurrentMin As Double
    Private mvarReadBiasMax As Double
    Private mvarReadBiasMin As Double
    Private mvarNumberOfHeads As Integer
    Private mvarWriteCurrentRes As Double
    Private mvarReadBiasRes As Double
    Private mvarFeatureVector As Double
    Private mvarPreampGain As Double
    Private mvarDataBitMask As Integer
    ''' <summary>
    ''' Initialised to False in the constructor and not read by the shown members.
    ''' </summary>
    Private ACBiasIndependentFromBHVBias As Boolean
    Private mvarSoftBiasEnab As Integer
    Private QSTSupportsABHVOffsetOverride As Boolean
    ''' <summary>
    ''' Set by PowerUp from the daughter card validation; StartStopDeviceTerminateCleanup reads it
    ''' to veto a host start while the card is known to be bad.
    ''' </summary>
    Public daughterCardCheckFlag As Boolean = True
    ''' <summary>
    ''' Each member is used as an index into ExternalEventNames, so the order here must match the
    ''' six slots filled in the constructor.
    ''' </summary>
    Private Enum ExtEventNames
        eenRFHDV
        eenWFHDV
        eenFHDEN
        eenSenseBias
        eenSenseEn
        eenPrecCurr
    End Enum
    ''' <summary>
    ''' One custom stress parameter offered to the host: its display name, the allowed or min/max
    ''' values, and whether the choice is limited to that list. eventID is compared in RunStress to
    ''' route a stress request to the right setter.
    ''' </summary>
    Private Structure ExternalEvent
        Dim EventName As String
        Dim eventID As Integer
        Dim AvailList() As String
        Dim RestrictedChoice As Boolean
        Dim ModID As String
    End Structure
    ''' <summary>
    ''' Six entries (indices 0 to 5), one per ExtEventNames member; RunStress stores all six by
    ''' index during strStoreParams.
    ''' </summary>
    Private ExternalEventNames(5) As ExternalEvent

    Public Enum VorI
        Cur = 0
        Volt = 1
    End Enum

    Private mvarRFHDV As Single
    Private mvarWFHDV As Single
    Private mvarFHDEN As Integer
    Private mvarSensBias As Single
    Private mvarSensEn As Single
    Private mvarPrecCurr As Integer
    ''' <summary>
    ''' RunStress's precision-current stress event changes only this field. The hardware bits are
    ''' written only through the PrecCurr property.
    ''' </summary>
    Public PreCurrSetting As Integer = 5
    Private mvarMiscIO As Integer

    ''' <summary>
    ''' Values match the mode argument the host passes to RunStress; only strRunStress and
    ''' strStoreParams have handling there.
    ''' </summary>
    Public Enum StressMode
        strStoreParams = 1
        strReStoreParams = 2
        strRunStress = 3
    End Enum

    ''' <summary>
    ''' Accepted values 5, 8, 10 and 12 map to the two-bit code formed by register 88 bit &amp;H8
    ''' (high) and register 89 bit &amp;H2 (low): 5=00, 8=01, 10=10, 12=11. Any other value writes
    ''' 00 and stores 5, so the getter always returns one of the four legal settings.
    ''' </summary>
    Public Property PrecCurr() As Integer
        Get
            PrecCurr = mvarPrecCurr
        End Get
        Set(ByVal value As Integer)
            mvarPrecCurr = value
            Select Case value
                Case 5
                    pIO.SetRegBits(88, &H8S, 0)
                    pIO.SetRegBits(89, &H2S, 0)
                Case 8
                    pIO.SetRegBits(88, &H8S, 0)
                    pIO.SetRegBits(89, &H2S, 1)
                Case 10
                    pIO.SetRegBits(88, &H8S, 1)
                    pIO.SetRegBits(89, &H2S, 0)
                Case 12
                    pIO.SetRegBits(88, &H8S, 1)
                    pIO.SetRegBits(89, &H2S, 1)
                Case Else
                    pIO.SetRegBits(88, &H8S, 0)
                    pIO.SetRegBits(89, &H2S, 0)
                    mvarPrecCurr = 5
            End Select

        End Set
    End Property

    ''' <summary>
    ''' Lower end of the fly-height DAC range, chosen by matching Main.Pr.ID. IDs not in either
    ''' list, including the constructor's default "Sample", get the last branch. RFHDV and WFHDV use
    ''' it as the zero point of their step calculation.
    ''' </summary>
    Public ReadOnly Property FHDVMin() As Single
        Get
            If Main.Pr.ID = "TISR5580A8" Or Main.Pr.ID = "TISR5580A8r03a" Or Main.Pr.ID = "TISR5580MOD32" Or
               Main.Pr.ID = "TISR5580MOD32v03a" Or Main.Pr.ID = "TISR5580MOD32-V" Then
                FHDVMin = 0.414
            ElseIf Main.Pr.ID = "TISR5580A6_B4" Or Main.Pr.ID = "TISR5580A6_B4-V" Then
                FHDVMin = 0.397
            Else
                FHDVMin = 0.45542
            End If
        End Get
    End Property

    ''' <summary>
    ''' Upper end of the fly-height DAC range for the same ID groups as FHDVMin. It is only
    ''' published to the host as the second entry of the stress event range; the setters do not
    ''' clamp to it.
    ''' </summary>
    Public ReadOnly Property FHDVMax() As Single
        Get
            If Main.Pr.ID = "TISR5580A8" Or Main.Pr.ID = "TISR5580A8r03a" Or Main.Pr.ID = "TISR5580MOD32" Or
               Main.Pr.ID = "TISR5580MOD32v03a" Or Main.Pr.ID = "TISR5580MOD32-V" Then
                FHDVMax = 4.583
            ElseIf Main.Pr.ID = "TISR5580A6_B4" Or Main.Pr.ID = "TISR5580A6_B4-V" Then
                FHDVMax = 4.566
            Else
                FHDVMax = 4.65
            End If
        End Get
    End Property

    ''' <summary>
    ''' Size of one fly-height DAC step in volts: 16.35 mV for the listed IDs and 16.45 mV
    ''' otherwise.
    ''' </summary>
    Public ReadOnly Property FHDVInc() As Single
        Get
            If Main.Pr.ID = "TISR5580A8" Or Main.Pr.ID = "TISR5580A8r03a" Or Main.Pr.ID = "TISR5580A6_B4" Or
               Main.Pr.ID = "TISR5580A6_B4-V" Or Main.Pr.ID = "TISR5580MOD32" Or Main.Pr.ID = "TISR5580MOD32v03a" Or Main.Pr.ID = "TISR5580MOD32-V" Then
                FHDVInc = 16.35 / 1000
            Else
                FHDVInc = 16.45 / 1000
            End If
        End Get
    End Property

    ''' <summary>
    ''' Read-side fly-height voltage. The setter rounds to the nearest DAC step and caches the value
    ''' the hardware will actually produce.
    ''' </summary>
    Public Property RFHDV() As Single
        Get
            RFHDV = mvarRFHDV
        End Get
        Set(ByVal value As Single)
            ' Integer conversion rounds to the nearest step. For example, on the default branch
            ' 1.0 V gives (1.0 - 0.45542) / 0.01645 ≈ 33.1, so the index is 33 and the cached
            ' value is 33 * 0.01645 + 0.45542 ≈ 0.99827 V.
            Dim ind As Integer = (value - FHDVMin) / FHDVInc
            If value >= FHDVMin Then
                mvarRFHDV = ind * FHDVInc + FHDVMin
            Else
                ' Requests below the minimum turn the DAC fully off, with index 0 and cached value
                ' 0, instead of producing a negative index.
                mvarRFHDV = 0 : ind = 0
            End If
            ' Register 28 takes the whole byte. An index above 255 is handled by SetRegBits, not
            ' here.
            pIO.SetRegBits(28, &HFFS, ind)
        End Set
    End Property

    ''' <summary>
    ''' Write-side counterpart of RFHDV with the same rounding and below-minimum rule, targeting
    ''' register 29.
    ''' </summary>
    Public Property WFHDV() As Single
        Get
            WFHDV = mvarWFHDV
        End Get
        Set(ByVal value As Single)
            Dim ind As Integer = (value - FHDVMin) / FHDVInc
            If value >= FHDVMin Then
                mvarWFHDV = ind * FHDVInc + FHDVMin
            Else
                mvarWFHDV = 0 : ind = 0
            End If
            pIO.SetRegBits(29, &HFFS, ind)
        End Set
    End Property

    ''' <summary>
    ''' Sensor bias current limits and step size follow the same ID grouping as FHDVInc. SensBias
    ''' rounds against this minimum, and the constructor publishes SensBiasMin and SensBiasMax as
    ''' the stress event range.
    ''' </summary>
    Public ReadOnly Property SensBiasMin() As Single
        Get
            If Main.Pr.ID = "TISR5580A8" Or Main.Pr.ID = "TISR5580A8r03a" Or Main.Pr.ID = "TISR5580A6_B4" Or
               Main.Pr.ID = "TISR5580A6_B4-V" Or Main.Pr.ID = "TISR5580MOD32" Or Main.Pr.ID = "TISR5580MOD32v03a" Or Main.Pr.ID = "TISR5580MOD32-V" Then
                SensBiasMin = 0.122
            Else
                SensBiasMin = 0.124
            End If

        End Get
    End Property

    Public ReadOnly Property SensBiasMax() As Single
        Get
            If Main.Pr.ID = "TISR5580A8" Or Main.Pr.ID = "TISR5580A8r03a" Or Main.Pr.ID = "TISR5580A6_B4" Or
               Main.Pr.ID = "TISR5580A6_B4-V" Or Main.Pr.ID = "TISR5580MOD32" Or Main.Pr.ID = "TISR5580MOD32v03a" Or Main.Pr.ID = "TISR5580MOD32-V" Then
                SensBiasMax = 4
            Else
                SensBiasMax = 3.9
            End If
        End Get
    End Property

    Public ReadOnly Property SensBiasInc() As Single
        Get
            If Main.Pr.ID = "TISR5580A8" Or Main.Pr.ID = "TISR5580A8r03a" Or Main.Pr.ID = "TISR5580A6_B4" Or
               Main.Pr.ID = "TISR5580A6_B4-V" Or Main.Pr.ID = "TISR5580MOD32" Or Main.Pr.ID = "TISR5580MOD32v03a" Or Main.Pr.ID = "TISR5580MOD32-V" Then
                SensBiasInc = 62.0 / 1000
            Else
                SensBiasInc = 60.2 / 1000
            End If
        End Get
    End Property

    ''' <summary>
    ''' Sensor bias current in mA, quantised to SensBiasInc steps above SensBiasMin.
    ''' </summary>
    Public Property SensBias() As Single
        Get
            SensBias = mvarSensBias
        End Get
        Set(ByVal value As Single)
            ' Example for the listed IDs: 1.0 mA gives (1.0 - 0.122) / 0.062 ≈ 14.16, so the index
            ' is 14 and the cached value is 14 * 0.062 + 0.122 = 0.99 mA.
            Dim ind As Integer = (value - SensBiasMin) / SensBiasInc
            If value >= SensBiasMin Then
                mvarSensBias = ind * SensBiasInc + SensBiasMin
            Else
                mvarSensBias = 0 : ind = 0
            End If
            ' Register 41 bit &H80 is set on every write before the 6-bit index goes to register
            ' 34, so the two writes always go in that order.
            pIO.SetRegBits(41, &H80S, 1)
            pIO.SetRegBits(34, &H3FS, ind)
        End Set
    End Property

    ''' <summary>
    ''' Writes bit &amp;H10 of register 36. The value is passed straight to SetRegBits, so callers
    ''' are expected to use 0 or 1, matching the stress event's allowed list.
    ''' </summary>
    Public Property SensEn() As Integer
        Get
            SensEn = mvarSensEn
        End Get
        Set(ByVal value As Integer)
            mvarSensEn = value
            pIO.SetRegBits(36, &H10S, value)
        End Set
    End Property

    ''' <summary>
    ''' Cached only; no register is touched.
    ''' </summary>
    Public Overrides Property ACTestBias() As Double
        Get
            ACTestBias = mvarACTestBias
        End Get
        Set(ByVal Value As Double)
            mvarACTestBias = Value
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

    ''' <summary>
    ''' Records the software bias-enable setting in mvarSoftBiasEnab. No register is written for any
    ''' value.
    ''' </summary>
    Public Overrides Sub SetSoftwareBECtrl(ByVal data As Short)
        Select Case data
            Case 1
            Case Else
        End Select
        mvarSoftBiasEnab = data
    End Sub

    ''' <summary>
    ''' Clears all eight bits of register 24 in one write.
    ''' </summary>
    Public Sub ClearFaultRegister()
        'bring the fault register back to zero
        pIO.SetRegBits(24, &HFFS, 0)

    End Sub

    ''' <summary>
    ''' Gain is selected by position in RDxRDyGainARR, not by value. For example, with the table
    ''' built in Initialize2, 11 is at index 2, so 2 goes into bits &amp;HE0 of register 17. A value
    ''' not in the table is ignored and the cached gain stays unchanged.
    ''' </summary>
    Public Overrides Property PreampRdxRdyGain() As Single
        Get
            PreampRdxRdyGain = mvarPreampRdxRdyGain
        End Get
        Set(ByVal value As Single)
            Dim ind As Integer = RDxRDyGainARR.FindIndex(Function(o) (o = value))
            If ind < 0 Then Exit Property
            pIO.SetRegBits(17, &HE0S, ind)
            mvarPreampRdxRdyGain = value
        End Set
    End Property

    ''' <summary>
    ''' The two branches use opposite orders: enabling sets bit &amp;H40 of register 31 before
    ''' loading 2 into the low five bits, and disabling clears that field before clearing the bit.
    ''' mvarPreampABHV tracks which state was last applied.
    ''' </summary>
    Public Overrides Sub PreampABHV(ByVal mode As Boolean)
        If mode = True Then
            mvarPreampABHV = True
            pIO.SetRegBits(31, &H40S, 1)
            pIO.SetRegBits(31, &H1FS, 2)
        Else
            pIO.SetRegBits(31, &H1FS, 0)
            pIO.SetRegBits(31, &H40S, 0)
            mvarPreampABHV = False
        End If
    End Sub

    Public Sub IdleMode(ByVal mode As Integer)
        '-------Idle Mode
        '0 = Fault BHV Mode
        '1 = Zero BHV Mode
        '2 = ABHV Mode
    End Sub

    ''' <summary>
    ''' Clears only bit &amp;H1 of register 23, the bit PowerUp sets last as the digital regulator
    ''' enable; other register contents are left as they were.
    ''' </summary>
    Public Overrides Sub PowerDown()
        pIO.SetRegBits(23, &H1S, 0)
    End Sub

    ''' <summary>
    ''' Host-driven hook. For the five register events, each row of RegValArr is read as register,
    ''' mask and value in columns 0, 1 and 2 and written in row order. The two list events replace
    ''' the stored head list or the gain table used by PreampRdxRdyGain. Unknown event names do
    ''' nothing.
    ''' </summary>
    Public Overrides Sub PreampControlEvent(ByVal EventName As String, ByRef RegValArr As Object, ByRef locObj As Object)
        Select Case EventName
            Case "Preamp PowerUp", "Preamp PowerDown", "Preamp Head Select", "Change Write Current", "Change Bias Current"
                For i As Integer = RegValArr.LowerBound(1) To RegValArr.UpperBound(1)
                    pIO.SetRegBits(RegValArr(i, 0), RegValArr(i, 1), RegValArr(i, 2))
                Next
            Case "Head List"
                HdList = RegValArr
            Case "Preamp Gain List"
                RDxRDyGainARR = RegValArr
        End Select

    End Sub

    ''' <summary>
    ''' Order matters here: validate the card, zero the registers, check host version and hardware,
    ''' enable regulators with the digital one last, then replay cached settings. The register
    ''' writes earlier in this method wipe the chip state, so every cached value has to be reissued.
    ''' </summary>
    Public Overrides Sub PowerUp()

        ' On failure the handler is removed before being added so repeated power-ups never leave
        ' two subscriptions. The regulator bit is dropped and the flag lets
        ' StartStopDeviceTerminateCleanup block later starts.
        If PowerUpValidateDTCard() = False Then
            RemoveHandler CType(Main.qst, Quasi97.Application).QuasiParameters.StartStopDeviceTerminate, AddressOf StartStopDeviceTerminateCleanup
            AddHandler CType(Main.qst, Quasi97.Application).QuasiParameters.StartStopDeviceTerminate, AddressOf StartStopDeviceTerminateCleanup

            'Power down all preamp regulators since daughterboard validation test failed.
            pIO.SetRegBits(23, &H1S, 0)
            daughterCardCheckFlag = False
            MessageBox.Show("There was a problem configuring your daughter card. If the problem persists, contact VELVOVO.")
            Exit Sub
        Else
            daughterCardCheckFlag = True
        End If

        Main.Hdw.PrWrRdMode = 1 'WritePinTrigger determines if it writes

        Main.Hdw.BiasEnable = 0  ' Bias Enable-sets DA8 if set to 1

        '------set the VCC and VEE to match preamp features
        pIO.SetRegBits(31, &HFFS, &H80S) 'Spare bit
        '*************  unused registers begin ***************
        Dim i As Integer
        ' Registers 17 to 30, 32 to 47 and 64 to 95 are zeroed. Register 31 is skipped because it
        ' was just written, and 48 to 63 are left untouched.
        For i = 17 To 30 Step 1
            pIO.SetRegBits(i, &HFFS, 0)
        Next
        For i = 32 To 47 Step 1
            pIO.SetRegBits(i, &HFFS, 0)
        Next
        For i = 64 To 95 Step 1
            pIO.SetRegBits(i, &HFFS, 0)
        Next
        '*************  unused registers stop ***************

        'Set 5V reference register. Done to prevent spoke corruption.
        pIO.SetRegBits(94, &H80S, 1)
        ' Bit &H80 of register 94 is pulsed high then low; the loop above had already left it at
        ' 0.
        pIO.SetRegBits(94, &H80S, 0)

        Dim QSTVersion() As String
        Try
            QSTVersion = Split(Main.qst.AppVersion, ".")
        Catch ex As Exception
            'Older Quasi97 app detected.
            QSTVersion = {0, 0, 0}
        End Try

        ' The version is packed as major * 100 + minor + patch / 10000. For example, "7.21.0"
        ' gives 721 and passes, while "7.20.5" gives 720.0005 and fails. If AppVersion cannot be
        ' read, the {0,0,0} fallback always fails.
        If Val(QSTVersion(0)) * 100 + Val(QSTVersion(1)) + Val(QSTVersion(2)) / 10000 < 721 Then
            MsgBox("Quasi97 version 7.21.0 or later is needed.")
            Exit Sub
        End If
        'check for 2002
        If Not Main.Hdw.ValidateHardwareVersion(Main.HardwareVersionEnum.HVer2002USB) Then
            MsgBox("Preamp requires QST2002 USB system to run.")
            Exit Sub
        End If

        'Added this line due to loose ribbon cable (07/25/2018)
        pIO.SetRegBits(23, &H10S, 1) 'Enable the Analog Regulators
        'Per ST100 Manual
        pIO.SetRegBits(26, &HF9S, &HFFS) 'Proper GPIO values
        ' Register 23 bit &H1 is written after the analog regulator bit and the GPIO setup,
        ' matching the "last" note.
        pIO.SetRegBits(20, &H3S, 1) 'Proper GPIO values
        pIO.SetRegBits(23, &H1S, 1) 'enable the digital regulator (dig_reg_en) last

        Fault_BHV_Mode(0) '0=This turns the ABHV mode off after powerup; 1= This enables ABHV preamp circuitry-UC series R/W driver ONLY
        ' Assigning each property to its own cached value reruns its setter, pushing the value
        ' back into the registers zeroed above.
        HeadSelect = mvarHeadSelect
        WriteCurrent = mvarWriteCurrent
        ReadBias = mvarReadBias 'must be set after headselect
        ' A zero gain means none was ever chosen. Skipping it avoids a table lookup that would
        ' find nothing.
        If mvarPreampRdxRdyGain <> 0 Then PreampRdxRdyGain = mvarPreampRdxRdyGain

        'resets the PreComp values to the DACs
        Main.Pr.RFHDV = Main.Pr.RFHDV
        Main.Pr.WFHDV = Main.Pr.WFHDV
        Main.Pr.FHDEN = Main.Pr.FHDEN

    End Sub

    ''' <summary>
    ''' Mode 0 switches MiscIO to 0 and then enables ABHV; mode 1 disables ABHV first and then sets
    ''' MiscIO to 1. Other modes do nothing, and no value is assigned to the function result.
    ''' </summary>
    Public Function Fault_BHV_Mode(ByVal mode As Integer)
        Select Case mode
            Case 0 'Fault BHV Mode-UC series only
                'Disable fault BHV
                Main.Hdw.MiscIO(0)
                PreampABHV(True)
            Case 1 'Zero BHV Mode-UC series only
                PreampABHV(False)
                Main.Hdw.MiscIO(1)
            Case Else
        End Select
    End Function

    ''' <summary>
    ''' The head number goes into the low four bits of register 17, which share the register with
    ''' the gain bits &amp;HE0.
    ''' </summary>
    Public Overrides Property HeadSelect() As Short
        Get
            HeadSelect = mvarHeadSelect
        End Get
        Set(ByVal value As Short)
            mvarHeadSelect = value
            pIO.SetRegBits(17, &HFS, value)
            ' Reapplying ReadBias after every head change rewrites register 21 and the range bit,
            ' which is why PowerUp must set the head before the bias.
            Main.Pr.ReadBias = Main.Pr.ReadBias
        End Set
    End Property

    ''' <summary>
    ''' Called by the host with its application object. It must run before PowerUp because it sets
    ''' Main.qst and Main.Hdw, which PowerUp and most setters depend on. Any exception is routed to
    ''' Main.ExceptionHandler and ends initialisation at that point.
    ''' </summary>
    Public Overrides Sub Initialize2(ByRef qsPtr As Object)

        Dim PinArray As New List(Of PreampBaseNET.PinArrayItem)
        Dim PinArrayExceptions As New List(Of PreampBaseNET.PinArrayExceptItem)
        Try
            ' Fills the pin lists that are later handed to Main.PRExt.Initialize3 together with
            ' the test collections.
            InitPinArray(PinArray, PinArrayExceptions)
            Main.qst = Nothing
            Main.qst = qsPtr

            Dim StaticData = Main.qst.StaticTests
            StaticData.colResultNames = Nothing

            ' Failure to register the stress events is swallowed, so initialisation continues
            ' without custom stress support.
            Try
                RegisterMyStressEvents(True)
            Catch ex As Exception
            End Try

            Main.Hdw = Main.qst.QSTHardware

            Dim QSTVersion() As String
            Try
                QSTVersion = Split(Main.qst.AppVersion, ".")
            Catch ex As Exception
                'Older Quasi97 app detected.
                QSTVersion = {0, 0, 0}
            End Try

            If Val(QSTVersion(0)) * 100 + Val(QSTVersion(1)) + Val(QSTVersion(2)) / 10000 < 721 Then
                MsgBox("Quasi97 version 7.21.0 or later is needed.")
                Exit Sub
            End If
            'check for 2002
            If Not Main.Hdw.ValidateHardwareVersion(Main.HardwareVersionEnum.HVer2002USB) Then
                MsgBox("Preamp requires QST2002 USB system to run.")
                Exit Sub
            End If

            ' Both collections are cleared first so repeated initialisation does not duplicate
            ' tests. System-level tests go into ColSystemTestsNET and per-head tests into
            ' colHdTestsNET.
            colHdTestsNET.Clear()
            ColSystemTestsNET.Clear()
            clsPrTemplate.AddTest(ColSystemTestsNET, StaticData, New IdentificationTests)
            clsPrTemplate.AddTest(colHdTestsNET, StaticData, New FaultTests)
            clsPrTemplate.AddTest(colHdTestsNET, StaticData, New DBHVTest)

            clsPrTemplate.AddTest(ColSystemTestsNET, StaticData, New VCCTests)
            clsPrTemplate.AddTest(ColSystemTestsNET, StaticData, New RDXRDYTests)
            clsPrTemplate.AddTest(ColSystemTestsNET, StaticData, New clsHeadDetection)
            clsPrTemplate.AddTest(ColSystemTestsNET, StaticData, New TempTest)
            clsPrTemplate.AddTest(ColSystemTestsNET, StaticData, New TempRes)
            clsPrTemplate.AddTest(ColSystemTestsNET, StaticData, New TempHumTest)
            clsPrTemplate.AddTest(ColSystemTestsNET, StaticData, New TempHumidSHTC1)
            clsPrTemplate.AddTest(ColSystemTestsNET, StaticData, New PressureTest)
            clsPrTemplate.AddTest(ColSystemTestsNET, StaticData, New TempMDeviceTest)

            clsPrTemplate.AddTest(colHdTestsNET, StaticData, New FHDTest)
            clsPrTemplate.AddTest(colHdTestsNET, StaticData, New WriteRes)
            clsPrTemplate.AddTest(colHdTestsNET, StaticData, New SensorTests)
            clsPrTemplate.AddTest(colHdTestsNET, StaticData, New ReadBiasDAC)
            clsPrTemplate.AddTest(colHdTestsNET, StaticData, New W2RCoupling)

            ' FHDPrecisionTest is added only for the listed IDs, and PassiveCompTests only for the
            ' "2001Plus" hardware model.
            If Main.Pr.ID = "TISR5580A8" Or Main.Pr.ID = "TISR5580A8r03a" Or Main.Pr.ID = "TISR5580A6_B4" Or
               Main.Pr.ID = "TISR5580A6_B4-V" Or Main.Pr.ID = "TISR5580MOD32" Or Main.Pr.ID = "TISR5580MOD32v03a" Or Main.Pr.ID = "TISR5580MOD32-V" Then
                clsPrTemplate.AddTest(colHdTestsNET, StaticData, New FHDPrecisionTest) '-dual sided FHD test added in 2017 for new recipe svn#8891
            End If

            If Main.Hdw.HardwareModel = "2001Plus" Then
                clsPrTemplate.AddTest(ColSystemTestsNET, StaticData, New PassiveCompTests)
            End If

            Main.PRExt.Initialize3(Main.qst, PinArray, PinArrayExceptions, ColSystemTestsNET, colHdTestsNET)

            ' Rebuilt from scratch with eight entries so each gain maps to a 3-bit index (0 to 7)
            ' in register 17 bits &HE0. A later "Preamp Gain List" event can replace it.
            RDxRDyGainARR.Clear()
            RDxRDyGainARR.Add(5.5)
            RDxRDyGainARR.Add(8)
            RDxRDyGainARR.Add(11)
            RDxRDyGainARR.Add(15.5)
            RDxRDyGainARR.Add(22.5)
            RDxRDyGainARR.Add(31.5)
            RDxRDyGainARR.Add(45)
            RDxRDyGainARR.Add(62.5)

            ' Cached in the base-class fields and then applied to hardware supply channels 1, 2
            ' and 4.
            V1_VOLT = 5
            V2_VOLT = 3.3
            V4_VOLT = -3
            Main.Hdw.SetVoltReg(1, V1_VOLT)
            Main.Hdw.SetVoltReg(2, V2_VOLT)
            Main.Hdw.SetVoltReg(4, V4_VOLT)

            Main.Hdw.MiscIO(0) 'Fault BHV Mode enable
            Main.Hdw.PrWrRdMode = 1 'WritePinTrigger determines if it writes

        Catch ex As Exception
            Main.ExceptionHandler("Initialize2", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Read bias with two DAC ranges sharing register 21. The chosen range is recorded in register
    ''' 88 bit &amp;H1, and the cached value is the quantised bias the DAC produces.
    ''' </summary>
    Public Overrides Property ReadBias() As Double
        Get
            ReadBias = mvarReadBias
        End Get
        Set(ByVal value As Double)
            Dim ind As Integer
            ' When bit 0 of FeatureVector is set, range selection is skipped: the main range
            ' formula is used without clamping and the analog regulators are switched off.
            If ((Main.Pr.FeatureVector And 1) <> 1) Then
                ' High range, used above 0.75 or always for the two plain TISR5580 IDs. With the
                ' constructor defaults, 1.0 gives (1.0 - 0.075) / 0.0075 ≈ 123.3, so the index is
                ' 123 and the value is 0.9975.
                If value > 0.75 Or Main.Pr.ID = "TISR5580" Or Main.Pr.ID = "TISR5580-V" Then
                    pIO.SetRegBits(88, &H1S, 0)
                    ind = (value - mvarReadBiasMin) / mvarReadBiasRes
                    If ind < 0 Then ind = 0
                    If Main.Pr.ID = "TISR5580MOD32" Or Main.Pr.ID = "TISR5580MOD32v03a" Or Main.Pr.ID = "TISR5580MOD32-V" Then
                        ' The MOD32 IDs add an offset based on the index's position within each
                        ' 32-step block. For index 123, 123 Mod 32 = 27, so 11 * (2.25 / 7500) =
                        ' 0.0033 is added, giving 1.0008.
                        mvarReadBias = (ind * mvarReadBiasRes + mvarReadBiasMin) + ((ind Mod 32) - 16) * (2.25 / 7500)
                    Else
                        mvarReadBias = ind * mvarReadBiasRes + mvarReadBiasMin
                    End If
                Else
                    pIO.SetRegBits(88, &H1S, 1)
                    ' Low range with fixed 2.85 mV steps from 0.03. For example, 0.5 gives (0.47 /
                    ' 0.00285) ≈ 164.9, so the index is 165 and the value is 0.50025.
                    ind = (value - 0.03) / 0.00285
                    If Main.Pr.ID = "TISR5580MOD32" Or Main.Pr.ID = "TISR5580MOD32v03a" Or Main.Pr.ID = "TISR5580MOD32-V" Then
                        mvarReadBias = (ind * 0.00285 + 0.03) + ((ind Mod 32) - 16) * (0.00285 / 25)
                    Else
                        mvarReadBias = ind * 0.00285 + 0.03
                    End If

                End If
                pIO.SetRegBits(23, &H10S, 1) 'Enable the Analog Regulators
            Else
                ind = (value - mvarReadBiasMin) / mvarReadBiasRes
                mvarReadBias = ind * mvarReadBiasRes + mvarReadBiasMin
                pIO.SetRegBits(23, &H10S, 0) 'Disable the Analog Regulators
            End If
            pIO.SetRegBits(21, &HFFS, ind)
        End Set
    End Property

    ''' <summary>
    ''' The write-current index is split across register 18: bit 0 of the index goes to bit
    ''' &amp;H40, and bits 1 to 6 are shifted down into the low six bits. Example with the defaults:
    ''' 30 gives (21.7 / 3.85) ≈ 5.64, so the index is 6, the cached value is 31.4, bit &amp;H40
    ''' gets 0 and the &amp;H3F field gets 3.
    ''' </summary>
    Public Overrides Property WriteCurrent() As Double
        Get
            WriteCurrent = mvarWriteCurrent
        End Get
        Set(ByVal value As Double)
            Dim ind As Integer = (value - mvarWriteCurrentMin) / mvarWriteCurrentRes
            ' Values below WriteCurrentMin are clamped to the first step rather than producing a
            ' negative index.
            If ind < 0 Then ind = 0
            mvarWriteCurrent = (ind * mvarWriteCurrentRes + mvarWriteCurrentMin)
            pIO.SetRegBits(18, &H40S, ind And 1)
            pIO.SetRegBits(18, &H3FS, CInt((ind And &H7ES) / 2))
        End Set
    End Property

    ''' <summary>
    ''' Bit &amp;H20 of register 23, the same register that holds the regulator enables. The value
    ''' is written as given, so 0 or 1 is expected, as in the stress event list.
    ''' </summary>
    Public Property FHDEN() As Integer
        Get
            FHDEN = mvarFHDEN
        End Get
        Set(ByVal value As Integer)
            mvarFHDEN = value
            pIO.SetRegBits(23, &H20S, value)
        End Set
    End Property

    ''' <summary>
    ''' Main.Pr is set before ExternalEventNames is built because those entries read the limits
    ''' through Main.Pr. Since mvarID is "Sample" at this point, the published fly-height and sensor
    ''' ranges come from the non-listed-ID branches.
    ''' </summary>
    Public Sub New()
        mvarID = "Sample"
        mvarWriteCurrent = 30
        mvarReadBias = 0.1
        mvarHeadSelect = 0
        mvarWriteCurrentMax = 66.05
        mvarWriteCurrentMin = 8.3
        mvarWriteCurrentRes = 3.85
        mvarReadBiasMin = 0.075
        mvarReadBiasMax = 1.987
        mvarReadBiasRes = 0.0075
        mvarNumberOfHeads = 8
        ' pIO must exist before any setter runs, since every register write goes through it.
        pIO = New clsPreampIO
        Main.Pr = Me
        ACBiasIndependentFromBHVBias = False

        ' Each entry gets a display name and either a two-value min/max range (RestrictedChoice
        ' False) or an exact list of allowed values (RestrictedChoice True).
        ExternalEventNames(ExtEventNames.eenRFHDV).EventName = "Read DFH V"
        ReDim ExternalEventNames(ExtEventNames.eenRFHDV).AvailList(1)
        ExternalEventNames(ExtEventNames.eenRFHDV).AvailList(0) = CStr(Main.Pr.FHDVMin)
        ExternalEventNames(ExtEventNames.eenRFHDV).AvailList(1) = CStr(Main.Pr.FHDVMax)
        ExternalEventNames(ExtEventNames.eenRFHDV).RestrictedChoice = False

        ExternalEventNames(ExtEventNames.eenWFHDV).EventName = "Write DFH V"
        ReDim ExternalEventNames(ExtEventNames.eenWFHDV).AvailList(1)
        ExternalEventNames(ExtEventNames.eenWFHDV).AvailList(0) = CStr(Main.Pr.FHDVMin)
        ExternalEventNames(ExtEventNames.eenWFHDV).AvailList(1) = CStr(Main.Pr.FHDVMax)
        ExternalEventNames(ExtEventNames.eenWFHDV).RestrictedChoice = False

        ExternalEventNames(ExtEventNames.eenFHDEN).EventName = "FHD Enable"
        ReDim ExternalEventNames(ExtEventNames.eenFHDEN).AvailList(1)
        ExternalEventNames(ExtEventNames.eenFHDEN).AvailList(0) = CStr(0)
        ExternalEventNames(ExtEventNames.eenFHDEN).AvailList(1) = CStr(1)
        ExternalEventNames(ExtEventNames.eenFHDEN).RestrictedChoice = True

        ExternalEventNames(ExtEventNames.eenSenseBias).EventName = "Sensor I (mA)"
        ReDim ExternalEventNames(ExtEventNames.eenSenseBias).AvailList(1)
        ExternalEventNames(ExtEventNames.eenSenseBias).AvailList(0) = CStr(Main.Pr.SensBiasMin)
        ExternalEventNames(ExtEventNames.eenSenseBias).AvailList(1) = CStr(Main.Pr.SensBiasMax)
        ExternalEventNames(ExtEventNames.eenSenseBias).RestrictedChoice = False

        ExternalEventNames(ExtEventNames.eenSenseEn).EventName = "Sensor Enable"
        ReDim ExternalEventNames(ExtEventNames.eenSenseEn).AvailList(1)
        ExternalEventNames(ExtEventNames.eenSenseEn).AvailList(0) = CStr(0)
        ExternalEventNames(ExtEventNames.eenSenseEn).AvailList(1) = CStr(1)
        ExternalEventNames(ExtEventNames.eenSenseEn).RestrictedChoice = True

        ExternalEventNames(ExtEventNames.eenPrecCurr).EventName = "Precision Current mA (5, 8, 10 or 12)"
        ' Four slots, matching the four settings the PrecCurr property accepts.
        ReDim ExternalEventNames(ExtEventNames.eenPrecCurr).AvailList(3)
        ExternalEventNames(ExtEventNames.eenPrecCurr).AvailList(0) = CStr(5)
        ExternalEventNames(ExtEventNames.eenPrecCurr).AvailList(1) = CStr(8)
        ExternalEventNames(ExtEventNames.eenPrecCurr).AvailList(2) = CStr(10)
        ExternalEventNames(ExtEventNames.eenPrecCurr).AvailList(3) = CStr(12)
        ExternalEventNames(ExtEventNames.eenPrecCurr).RestrictedChoice = True
    End Sub

#Region "Properties"

    ''' <summary>
    ''' The limit properties below only store values. Changing a Min or Res alters how later
    ''' ReadBias or WriteCurrent writes are quantised, but does not rewrite the hardware by itself.
    ''' </summary>
    Public Overrides Property NumberOfHeads() As Short
        Get
            NumberOfHeads = mvarNumberOfHeads
        End Get
        Set(ByVal value As Short)
            mvarNumberOfHeads = value
        End Set
    End Property

    Public Overrides Property ReadBiasMax() As Double
        Get
            ReadBiasMax = mvarReadBiasMax
        End Get
        Set(ByVal value As Double)
            mvarReadBiasMax = value
        End Set
    End Property
    Public Overrides Property ReadBiasMin() As Double
        Get
            ReadBiasMin = mvarReadBiasMin
        End Get
        Set(ByVal value As Double)
            mvarReadBiasMin = value
        End Set
    End Property
    Public Overrides Property ReadBiasRes() As Double
        Get
            ReadBiasRes = mvarReadBiasRes
        End Get
        Set(ByVal value As Double)
            mvarReadBiasRes = value
        End Set
    End Property
    Public Overrides Property WriteCurrentMax() As Double
        Get
            WriteCurrentMax = mvarWriteCurrentMax
        End Get
        Set(ByVal value As Double)
            mvarWriteCurrentMax = value
        End Set
    End Property
    Public Overrides Property WriteCurrentMin() As Double
        Get
            WriteCurrentMin = mvarWriteCurrentMin
        End Get
        Set(ByVal value As Double)
            mvarWriteCurrentMin = value
        End Set
    End Property

    Public Overrides Property WriteCurrentRes() As Double
        Get
            WriteCurrentRes = mvarWriteCurrentRes
        End Get
        Set(ByVal value As Double)
            mvarWriteCurrentRes = value
        End Set
    End Property

    ''' <summary>
    ''' Drops the shared host reference.
    ''' </summary>
    Private Sub Class_Terminate()
        Main.qst = Nothing
    End Sub

    Public Overrides Property DataBitMask() As Integer
        Get
            DataBitMask = mvarDataBitMask
        End Get
        Set(ByVal value As Integer)
            mvarDataBitMask = value
        End Set
    End Property

    Public Overrides Property PreampGain() As Double
        Get
            PreampGain = mvarPreampGain
        End Get
        Set(ByVal value As Double)
            mvarPreampGain = value
        End Set
    End Property

    ''' <summary>
    ''' Bit 0 of this value selects the alternative ReadBias path; Double is converted to an integer
    ''' for the And test.
    ''' </summary>
    Public Overrides Property FeatureVector() As Double
        Get
            FeatureVector = mvarFeatureVector
        End Get
        Set(ByVal Value As Double)
            mvarFeatureVector = Value
        End Set
    End Property

    ''' <summary>
    ''' ID drives every ID-dependent limit, test selection and ReadBias formula, so changing it
    ''' changes how later setter calls quantise.
    ''' </summary>
    Public Overrides Property ID() As String
        Get
            ID = mvarID
        End Get
        Set(ByVal value As String)
            mvarID = value
        End Set
    End Property

#End Region

#Region "Register_Custom_Stress"

    ''' <summary>
    ''' Forwards the host event to the Short overload; the values are narrowed to Short on the call.
    ''' </summary>
    Private Sub CustomStressEvents_RunStress(ByVal mode As Integer, ByVal eventID As Integer, ByVal StressParam As String)
        RunStress(mode, eventID, StressParam)
    End Sub

    ''' <summary>
    ''' In strRunStress, each case applies the new value and hands the previous one back through the
    ''' ByRef StressParam, so the caller can restore it later. In strStoreParams, all six event IDs
    ''' are registered with the host's current parameter layer.
    ''' </summary>
    Public Overloads Overrides Sub RunStress(ByVal mode As Short, ByVal eventID As Short, ByRef StressParam As String)

        Select Case mode
            Case StressMode.strRunStress
                Select Case eventID
                    Case ExternalEventNames(ExtEventNames.eenFHDEN).eventID
                        ' The old value is captured as a string before the setter runs, so the
                        ' returned value is the pre-stress setting rather than the newly quantised
                        ' one.
                        Dim tstring As String = Main.Pr.FHDEN
                        Main.Pr.FHDEN = Val(StressParam)
                        StressParam = tstring
                    Case ExternalEventNames(ExtEventNames.eenRFHDV).eventID
                        Dim tstring As String = Main.Pr.RFHDV
                        Main.Pr.RFHDV = StressParam
                        StressParam = tstring
                    Case ExternalEventNames(ExtEventNames.eenWFHDV).eventID
                        Dim tstring As String = Main.Pr.WFHDV
                        Main.Pr.WFHDV = StressParam
                        StressParam = tstring
                    Case ExternalEventNames(ExtEventNames.eenSenseEn).eventID
                        Dim tstring As String = Main.Pr.SensEn
                        Main.Pr.SensEn = CSng(StressParam)
                        StressParam = tstring
                    Case ExternalEventNames(ExtEventNames.eenSenseBias).eventID
                        Dim tstring As String = Main.Pr.SensBias
                        Main.Pr.SensBias = StressParam
                        StressParam = tstring
                    Case ExternalEventNames(ExtEventNames.eenPrecCurr).eventID
                        ' Unlike the other cases, this one changes only PreCurrSetting, not the
                        ' PrecCurr property.
                        Dim tstring As String = PreCurrSetting
                        PreCurrSetting = Val(StressParam)
                        StressParam = tstring
                End Select

            Case StressMode.strStoreParams
                With Main.qst.CustomStressParameters.CurrentParamLayer
                    .AddParam(ExternalEventNames(0).eventID, False)
                    .AddParam(ExternalEventNames(1).eventID, False)
                    .AddParam(ExternalEventNames(2).eventID, False)
                    .AddParam(ExternalEventNames(3).eventID, False)
                    .AddParam(ExternalEventNames(4).eventID, False)
                    .AddParam(ExternalEventNames(5).eventID, False)
                End With
        End Select

    End Sub

    Private Sub CustomStressEvents_ValidateStressParam(ByVal eventID As Integer, ByVal StressParam As String, ByVal IsValidParam As Boolean)
        ValidateStressParam(eventID, StressParam, IsValidParam)
    End Sub

    ''' <summary>
    ''' Every parameter is accepted; range checking happens only in the individual setters.
    ''' </summary>
    Public Overrides Sub ValidateStressParam(ByVal eventID As Short, ByRef StressParam As String, ByRef IsValidParam As Boolean)
        IsValidParam = True
    End Sub


#End Region
    ''' <summary>
    ''' Undoes the host wiring from Initialize2 and PowerUp, then clears the shared Main references.
    ''' Any exception ends teardown quietly, skipping the remaining steps.
    ''' </summary>
    Public Overrides Sub Dispose()
        Try
            RegisterMyStressEvents(False)
            If Main.qst IsNot Nothing Then RemoveHandler CType(Main.qst, Quasi97.Application).QuasiParameters.StartStopDeviceTerminate, AddressOf StartStopDeviceTerminateCleanup
            Main.qst = Nothing
            If Main.Pr.InterfaceObj IsNot Nothing Then
                Main.Pr.InterfaceObj = Nothing
            End If
            Main.Pr = Nothing
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' UCB-6E - PR parameter checkbox is checked after running test and closing software, then unity automatically runs test 1H
    ''' </summary>
    Private Sub StartStopDeviceTerminateCleanup(ByRef state As Boolean)
        ' When the host tries to start while the last daughter card check failed, the start is
        ' vetoed through the ByRef state and Quasi97's Start flag is cleared, while the preamp
        ' power-down script can still run.
        If state = True And daughterCardCheckFlag = False Then
            state = False

            'Allow the preamp powerdown script to run to power down the preamp regulators.
            Main.qst.QuasiParameters.Start = False

        End If
    End Sub


End Class

' Defines the preamp driver class that the host test application calls to control one preamp chip
' over the register interface `pIO`. `Initialize2` runs first: it stores the host object, checks
' the host version and hardware, registers the static tests, sets the supply voltages and fills
' the read gain table. `PowerUp` later zeroes every register and re-sends the cached head, write
' current, gain, heater and bias settings through the property setters. Each setter rounds its
' input to a register step, caches the value the hardware actually gets, and writes the bit
' fields. `RunStress` and `ValidateStressParam` expose seven of these settings to stress runs by
' the event names built in `New`.
Option Strict Off
Option Explicit On

Imports Quasi97
Imports PreampBaseNET

<Runtime.InteropServices.ClassInterface(Runtime.InteropServices.ClassInterfaceType.AutoDual), Runtime.InteropServices.ComVisible(True)> _
Partial Public Class Preamp
    Inherits clsPreampBase
    Private Const ErrModID As String = "Preamp: "

    Private ACBiasIndependentFromBHVBias As Boolean
    Private QSTSupportsABHVOffsetOverride As Boolean
    Private mvarWriteBiasNReadV As Single
    Private mvarReadBiasNReadV As Single

    ''' <summary>
    ''' Returns 0 on every call; no register is read.
    ''' </summary>
    Public ReadOnly Property ChipRev() As Short
        Get
            Return 0
        End Get
    End Property

    Private mvarSoftBiasEnab As Short
    ''' <summary>
    ''' Only records the value in `mvarSoftBiasEnab`; neither case of the Select writes to the
    ''' hardware.
    ''' </summary>
    Public Overrides Sub SetSoftwareBECtrl(ByVal data As Short)
        Select Case data
            Case 1
            Case 2
        End Select
        mvarSoftBiasEnab = data
    End Sub

    Public Sub ClearFaultRegister()
        ' Writes 0 to all eight bits of register 24.
        pIO.SetRegBits(CShort(24), CShort(&HFF), CShort(0))
    End Sub

    ''' <summary>
    ''' Caches the mode in `mvarPreampABHV`. True writes 2 into the field masked by &amp;H1F of
    ''' register 31 and 1 into the bit masked by 64; False writes 0 into both.
    ''' </summary>
    Public Overrides Sub PreampABHV(ByVal mode As Boolean)
        If mode Then
            mvarPreampABHV = True
            pIO.SetRegBits(CShort(31), CShort(&H1F), CShort(2))
            pIO.SetRegBits(CShort(31), CShort(64), CShort(1))
        Else
            mvarPreampABHV = False
            pIO.SetRegBits(CShort(31), CShort(&H1F), CShort(0))
            pIO.SetRegBits(CShort(31), CShort(64), CShort(0))
        End If
    End Sub

    Public Overrides Sub PowerDown()
        ' Writes 0 into bit 1 of register 23, the bit that `PowerUp` sets to 1 on the success path
        ' and to 0 when the daughter card check fails.
        pIO.SetRegBits(CShort(23), CShort(1), CShort(0))
        ' A failed `PowerUp` leaves the start-blocking handler attached; powering down removes it.
        If daughterCardCheckFlag = False Then
            RemoveHandler CType(qst, Quasi97.Application).QuasiParameters.StartStopDeviceTerminate, AddressOf StartStopDeviceTerminateCleanup
        End If
    End Sub

    ''' <summary>
    ''' Starts True and goes False only when `PowerUp` fails the daughter card check. While False,
    ''' `StartStopDeviceTerminateCleanup` refuses every start request.
    ''' </summary>
    Public daughterCardCheckFlag As Boolean = True
    Public Overrides Sub PowerUp()
        ' On a card that passes the check, a handler left from an earlier failure is detached
        ' first, so starting works again.
        If PowerUpValidateDTCard() = True Then
            If daughterCardCheckFlag = False Then
                RemoveHandler CType(qst, Quasi97.Application).QuasiParameters.StartStopDeviceTerminate, AddressOf StartStopDeviceTerminateCleanup
            End If
            daughterCardCheckFlag = True
            Hdw.PrWrRdMode = CShort(1)
            Hdw.BiasEnable = 0

            Dim j As Short
            ' Writes 0 to registers 0 through &H7F (0 to 127), so every field starts from a known
            ' state before the cached settings are applied again below.
            For j = 0 To &H7F
                pIO.SetRegBits(j, CShort(&HFF), CShort(0))
            Next
            pIO.SetRegBits(31, CShort(128), CShort(1))
            ' From here to the end of the Sub, any run-time error moves on to the next statement.
            ' The version check therefore sees a failure through `Err.Number`, and later register
            ' writes that fail are passed over without a message.
            On Error Resume Next
            Dim strVer As String = qst.AppVersion
            Dim strParsing() As String
            strParsing = Split(strVer, ".")
            ' Packs the version string as major*100 + minor + build/10000. "7.21.0" gives 721 and
            ' passes. "7.3.5" gives 703.0005 and stops the power-up before any setting is applied.
            If (Err.Number <> 0) Or (Val(strParsing(0)) * 100 + Val(strParsing(1)) + Val(strParsing(2)) / 10000 < 721) Then
                Err.Clear()
                MsgBox("Quasi97 version 7.21.0 or later is needed.")
                Exit Sub
            End If

            If Not (Hdw.ValidateHardwareVersion(HardwareVersionEnum.HVer2002USB)) Then
                MsgBox("Preamp requires QST2002 USB system to run.")
                Exit Sub
            End If

            ' Bit 0 of `Pr.FeatureVector` decides the value written to the bit masked by 16 of
            ' register 23. The same bit also selects the `ReadBias` range and the default ABHV
            ' offset.
            If (Pr.FeatureVector And 1) = 1 Then
                pIO.SetRegBits(CShort(23), CShort(16), CShort(0))
            Else
                pIO.SetRegBits(CShort(23), CShort(16), CShort(1))
            End If

            Dim i As Short
            pIO.SetRegBits(26, &HFF, &HF9)
            pIO.SetRegBits(20, 7, 3)

            pIO.SetRegBits(23, 1, 1)
            i = 0
            ' Mode 0 turns ABHV on and sets MiscIO to 0. `i` is passed ByRef, so it needs a
            ' variable rather than a literal.
            Fault_BHV_Mode(i)

            ' Each assignment re-runs a property setter with its cached value, so the register
            ' fields zeroed above get the settings the user last chose. `HeadSelect` also
            ' re-applies `ReadBias`.
            HeadSelect = mvarHeadSelect
            WriteCurrent = mvarWriteCurrent

            ' A gain of 0 matches no table entry, so it is skipped instead of being looked up.
            If Not mvarPreampRdxRdyGain = 0 Then
                PreampRdxRdyGain = mvarPreampRdxRdyGain
            End If

            ' These self-assignments do nothing to the fields. Their purpose is to run the setters
            ' again and re-send the cached heater enable and voltages.
            FHDEN = FHDEN
            WFHDV = WFHDV
            RFHDV = RFHDV
            ReadBias = mvarReadBias

        Else
            ' Removing before adding keeps exactly one subscription, however many times power-up
            ' fails in a row.
            RemoveHandler CType(qst, Quasi97.Application).QuasiParameters.StartStopDeviceTerminate, AddressOf StartStopDeviceTerminateCleanup
            AddHandler CType(qst, Quasi97.Application).QuasiParameters.StartStopDeviceTerminate, AddressOf StartStopDeviceTerminateCleanup
            pIO.SetRegBits(23, 1, 0)
            daughterCardCheckFlag = False
            MessageBox.Show("There was a problem configuring your daughter card. If the problem persists, contact Example Test Systems.")
        End If
    End Sub

    Dim mvarWFHDV As Single
    Public Property WFHDV() As Single
        Get
            WFHDV = mvarWFHDV
        End Get
        Set(ByVal Value As Single)
            Dim FHDVBits As Short
            If Value < FHDVMin Then
                mvarWFHDV = 0
                FHDVBits = 0
            Else
                ' Assigning the quotient to a Short rounds it to the nearest step. For 1.0 V:
                ' 1.0/0.0177 = 56.5, which becomes 56, and the cached value is 56*0.0177 = 0.9912.
                ' `FHDVMax`/`FHDVInc` = 255, so the whole range fits the 8-bit field.
                FHDVBits = (Value - FHDVMin) / FHDVInc
                mvarWFHDV = FHDVBits * FHDVInc + FHDVMin
            End If
            ' Register 30 bit 1 is set to 0 here and to 1 by `WFHDP`. Register 29 holds either the
            ' voltage code or the power code, depending on which setter ran last.
            pIO.SetRegBits(CShort(43), CShort(64), CShort(0))
            pIO.SetRegBits(CShort(43), CShort(32), CShort(0))

            pIO.SetRegBits(CShort(30), CShort(1), CShort(0))
            pIO.SetRegBits(CShort(29), CShort(255), FHDVBits)
        End Set
    End Property

    Dim mvarRFHDV As Single
    Public Property RFHDV() As Single
        Get
            RFHDV = mvarRFHDV
        End Get
        Set(ByVal Value As Single)
            Dim FHDVBits As Short
            ' Same rounding as `WFHDV`, but the code goes to register 28. `RFHDP` shares that
            ' register.
            If Value < FHDVMin Then
                mvarRFHDV = 0
                FHDVBits = 0
            Else
                FHDVBits = (Value - FHDVMin) / FHDVInc
                mvarRFHDV = FHDVBits * FHDVInc + FHDVMin
            End If
            pIO.SetRegBits(CShort(43), CShort(64), CShort(0))
            pIO.SetRegBits(CShort(43), CShort(32), CShort(0))
            pIO.SetRegBits(CShort(30), CShort(1), CShort(0))
            pIO.SetRegBits(CShort(28), CShort(255), FHDVBits)
        End Set
    End Property

    ''' <summary>
    ''' `FHDPMin`, `FHDPMax` and `FHDPInc` bound the heater power setters and fill the min/max lists
    ''' for the stress events built in `New`.
    ''' </summary>
    Public ReadOnly Property FHDPMin() As Single
        Get
            Return 0.0!
        End Get
    End Property

    Public ReadOnly Property FHDPMax() As Single
        Get
            Return 216.75!
        End Get
    End Property

    Public ReadOnly Property FHDPInc() As Single
        Get
            Return 0.7!
        End Get
    End Property


    Dim mvarWFHDP As Single
    Public Property WFHDP() As Single
        Get
            WFHDP = mvarWFHDP
        End Get
        Set(ByVal Value As Single)
            Dim FHDPBits As Short
            ' The input is clamped to 0..216.75. Below 178.5 the step is 0.7 (178.5/0.7 = 255);
            ' from 178.5 up the step is 0.85 (216.75/0.85 = 255). Both ranges use the full 8-bit
            ' code, and register 107 bit 32 records which step applies. For example, 100 → 143 →
            ' 100.1 with bit 0, and 200 → 235 → 199.75 with bit 1.
            If Value < FHDPMin Then Value = FHDPMin
            If Value > FHDPMax Then Value = FHDPMax
            If Value < 178.5 Then
                FHDPBits = CShort((Value - FHDPMin) / FHDPInc)
                mvarWFHDP = FHDPBits * FHDPInc + FHDPMin
                pIO.SetRegBits(CShort(107), CShort(32), CShort(0))
            Else
                FHDPBits = CShort((Value - FHDPMin) / 0.85)
                mvarWFHDP = CSng(FHDPBits * 0.85 + FHDPMin)
                pIO.SetRegBits(CShort(107), CShort(32), CShort(1))
            End If

            pIO.SetRegBits(CShort(30), CShort(1), CShort(1))
            ' The power code shares register 29 with `WFHDV`. The bit written to register 30 just
            ' before the code tells the two apart.
            pIO.SetRegBits(CShort(29), CShort(255), FHDPBits)
        End Set
    End Property

    Dim mvarRFHDP As Single
    Public Property RFHDP() As Single
        Get
            RFHDP = mvarRFHDP
        End Get
        Set(ByVal Value As Single)
            Dim FHDPBits As Short
            ' Same clamping and two-step mapping as `WFHDP`, written to register 28 instead of
            ' register 29.
            If Value < FHDPMin Then Value = FHDPMin
            If Value > FHDPMax Then Value = FHDPMax
            If Value < 178.5 Then
                FHDPBits = CShort((Value - FHDPMin) / FHDPInc)
                mvarRFHDP = FHDPBits * FHDPInc + FHDPMin
                pIO.SetRegBits(107, 32, 0)
            Else
                FHDPBits = (Value - FHDPMin) / 0.85
                mvarRFHDP = CSng(FHDPBits * 0.85 + FHDPMin)
                pIO.SetRegBits(107, 32, 1)
            End If
            pIO.SetRegBits(CShort(30), CShort(1), CShort(1))
            pIO.SetRegBits(CShort(28), CShort(255), FHDPBits)
        End Set
    End Property

    Dim mvarFHDEN As Short
    Public Property FHDEN() As Short
        Get
            FHDEN = mvarFHDEN
        End Get
        Set(ByVal Value As Short)
            mvarFHDEN = Value
            ' Writes `Value` into the field masked by 32 of register 23. `PowerUp` re-sends the
            ' cached value after it clears the registers.
            pIO.SetRegBits(CShort(23), CShort(32), Value)
        End Set
    End Property

    ''' <summary>
    ''' Holds `Pr.PreampGain` as captured at the end of `Initialize2`.
    ''' </summary>
    Private SavePreampGain As Double
    Public Overrides Property PreampRdxRdyGain() As Single
        Get
            PreampRdxRdyGain = mvarPreampRdxRdyGain
        End Get

        Set(ByVal Value As Single)
            Dim bits As Short
            ' Value must equal one of the RDxRDyGainARR entries exactly. The matching index is the
            ' register code; a value that matches none is not written.
            bits = RDxRDyGainARR.FindIndex(Function(gain As Single) gain = Value)
            If bits < 0 Then Exit Property
            ' The index of the matching `RDxRDyGainARR` entry (0–4) goes into the field masked by
            ' 224 of register 17. For example, 18.92 gives code 2. The head number shares this
            ' register through mask 7.
            pIO.SetRegBits(CShort(17), CShort(224), bits) 'write gain value to preamp
            mvarPreampRdxRdyGain = Value
        End Set
    End Property

    Private mvarSensEN As Short
    Public Property SensEN() As Short
        Get
            SensEN = mvarSensEN
        End Get

        Set(ByVal Value As Short)
            mvarSensEN = Value
            ' Writes `Value` into the field masked by 16 of register 36.
            pIO.SetRegBits(CShort(36), CShort(16), Value)
        End Set
    End Property

    Public ReadOnly Property SensBiasMin() As Single
        Get
            Return 20.0!
        End Get
    End Property

    Public ReadOnly Property SensBiasMax() As Single
        Get
            Return 566.1!
        End Get
    End Property

    Public ReadOnly Property SensBiasInc() As Single
        Get
            Return 4.3!
        End Get
    End Property

    Private mvarSensBias As Single
    Public Property SensBias() As Single
        Get
            SensBias = mvarSensBias
        End Get
        Set(ByVal Value As Single)
            Dim SensBiasBits As Short
            If Value < SensBiasMin Then Value = SensBiasMin
            If Value > SensBiasMax Then Value = SensBiasMax
            ' Clamped to 20..566.1, then rounded to a 4.3 step: 100 → 18.6 → 19 → 101.7. The
            ' largest code is (566.1−20)/4.3 = 127, which is seven bits wide.
            SensBiasBits = CShort((Value - SensBiasMin) / SensBiasInc)
            mvarSensBias = SensBiasBits * SensBiasInc + SensBiasMin
            pIO.SetRegBits(CShort(36), CShort(64), CShort(0))
            ' The 7-bit code is split across two registers. Bit 6 goes to the bit masked by 128 of
            ' register 39, and the low six bits go to register 34. For code 127 that is 1 and 63.
            pIO.SetRegBits(CShort(39), CShort(128), CShort((SensBiasBits And 64) \ 64))
            pIO.SetRegBits(CShort(34), CShort(63), CShort(SensBiasBits And 63))
        End Set
    End Property

    Private mvarFHDI As Integer
    Public ReadOnly Property FHDVMin() As Single
        Get
            Return 0
        End Get
    End Property

    Public ReadOnly Property FHDVMax() As Single
        Get
            Return 4.5135!
        End Get
    End Property

    Public ReadOnly Property FHDVInc() As Single
        Get
            Return 0.0177!
        End Get
    End Property

    Public Overrides Property HeadSelect() As Short
        Get
            HeadSelect = mvarHeadSelect
        End Get
        Set(ByVal Value As Short)
            mvarHeadSelect = Value
            ' The head number goes into the low three bits of register 17, enough for the eight
            ' heads set in `New`. The read bias is written again right after each head change.
            pIO.SetRegBits(CShort(17), CShort(7), Value)
            Pr.ReadBias = mvarReadBias
        End Set
    End Property

    Public Overrides Property ReadBias() As Double
        Get
            ReadBias = mvarReadBias
        End Get
        Set(ByVal Value As Double)
            Dim biasbits As Short
            ' Inputs below `ReadBiasMin` write code 0 and cache 0. The 0.1 default set in `New` is
            ' below the 0.45 minimum, so it takes this path.
            If Value < ReadBiasMin Then
                mvarReadBias = 0
                biasbits = 0
            Else
                ' With bit 0 of `FeatureVector` clear, inputs above 0.879 use a finer scale with a
                ' 0.0075 step and a 0.075 offset, and register 105 bit 128 is set to 0. For
                ' example, 1.0 → 123 → 0.9975. Lower inputs use the 0.145 step and set that bit to
                ' 1, for example 0.8 → 2 → 0.74.
                If (Pr.FeatureVector And 1) <> 1 Then
                    If Value > 0.879 Then
                        biasbits = CShort((Value - 0.075) / 0.0075)
                        mvarReadBias = biasbits * 0.0075 + 0.075
                        pIO.SetRegBits(CShort(105), CShort(128), CShort(0))
                    Else
                        biasbits = CShort((Value - ReadBiasMin) / ReadBiasRes)
                        mvarReadBias = biasbits * ReadBiasRes + ReadBiasMin
                        pIO.SetRegBits(105, 128, 1)
                    End If
                Else
                    ' With the feature bit set, only the 0.145 scale is used and register 105 is
                    ' not written.
                    biasbits = CShort((Value - ReadBiasMin) / ReadBiasRes)
                    mvarReadBias = biasbits * ReadBiasRes + ReadBiasMin
                End If
            End If
            pIO.SetRegBits(CShort(21), CShort(255), biasbits)
        End Set
    End Property

    Public Overrides Property WriteCurrent() As Double
        Get
            WriteCurrent = mvarWriteCurrent
        End Get
        Set(ByVal Value As Double)
            Dim WCBits As Short
            Dim RegBits As Short
            If Value < WriteCurrentMin Then
                mvarWriteCurrent = 0
                RegBits = 0
            Else
                ' Rounded to a 3.85 mA step above 8.3 mA. The largest code is (66.05−8.3)/3.85 =
                ' 15. For 30 mA: 21.7/3.85 = 5.64 → 6, cached as 31.4.
                WCBits = CShort((Value - WriteCurrentMin) / WriteCurrentRes)
                mvarWriteCurrent = WCBits * WriteCurrentRes + WriteCurrentMin
                RegBits = WCBits
            End If
            ' The code is split in two. Its low bit goes to the field masked by 64 of register 18,
            ' and the code divided by 2 goes to the field masked by 63. For code 6 that is 0 and
            ' 3.
            pIO.SetRegBits(CShort(18), CShort(64), CShort(RegBits And 1))
            pIO.SetRegBits(CShort(18), CShort(63), CShort((RegBits And 127) \ 2))
        End Set
    End Property

    Public Sub Fault_BHV_Mode(ByRef mode As Short)
        ' Only modes 0 and 1 act; any other value changes nothing.
        Select Case mode
            Case 0
                PreampABHV(True)
                Hdw.MiscIO(CShort(0))
            Case 1
                PreampABHV(False)
                Hdw.MiscIO(CShort(1))
        End Select
    End Sub

    Public Overrides Sub PreampControlEvent(ByVal EventName As String, ByRef RegValArr As Object, ByRef nothingObj As Object)
        ' The base class handles the event first; the cases below only add to what it did.
        MyBase.PreampControlEvent(EventName, RegValArr, nothingObj)
        Try
            Select Case EventName
                Case "Default ABHV Offset"
                    If (Pr.FeatureVector And 1) <> 1 Then
                        ' Without bit 0 of `FeatureVector`, the default ABHV offset the host
                        ' receives is forced to 0.
                        RegValArr.value(0, 0) = 0
                    End If
                Case "Head List"
                    ' The table is rebuilt with a single "Head" column and one row per entry of
                    ' the first column of the host's array.
                    HdList.Rows.Clear()
                    HdList.Columns.Clear()
                    HdList.Columns.Add("Head")
                    Dim i As Integer
                    For i = 0 To RegValArr.Upperbound(1)
                        HdList.Rows.Add(New Object() {RegValArr.value(i, 0)})
                    Next i
            End Select

        Catch ex As Exception
            ExceptionHandler("PreampControlEvent", ex, ErrModID)
        End Try
    End Sub

    Public HdList As New DataTable
    Public Overrides Sub PreampControlEventNET(ByVal EventName As String, ByRef RegValArr As DataTable)
        MyBase.PreampControlEventNET(EventName, RegValArr)
        Select Case EventName
            Case "Default ABHV Offset"
                If (Pr.FeatureVector And 1) <> 1 Then
                    RegValArr.Rows(0).Item(0) = 0
                End If
                Exit Sub
            Case "Head List"
                HdList.Clear()
                ' The table is replaced by a copy, so later changes the host makes to its own
                ' table do not reach `HdList`.
                HdList = RegValArr.Copy
                Exit Sub
        End Select
    End Sub

    Public Overrides Sub Initialize2(ByRef qsPtr As Object)
        Dim strippedPinArray As New List(Of PinArrayItem)
        Dim physicalExceptPinArray As New List(Of PinArrayExceptItem)

        Try
            ' Fills the two pin lists that are handed on to `PRExt.Initialize3` further down.
            InitPinArray(strippedPinArray, physicalExceptPinArray)

            qst = Nothing
            qst = qsPtr


            'These two lines are used to set the names of test results used in Static tests, dynamic tests and recording.
            Dim staticTestsObj As Object
            staticTestsObj = qst.StaticTests
            staticTestsObj.colResultNames = Nothing
            ' Errors from registering the stress events are caught and dropped, so setup goes on
            ' without them.
            Try
                Dim RegNetEvents As Boolean
                RegNetEvents = True
                Call RegisterMyStressEvents(RegNetEvents)
            Catch ex As Exception
            End Try
            Hdw = qst.QSTHardware

            Dim softVersionArr() As String
            Try
                softVersionArr = Split(qst.AppVersion, ".")
            Catch ex As Exception
                ' If the version cannot be read, the parts default to 0. That totals 0, which is
                ' below 721, so setup stops at the check that follows.
                ReDim softVersionArr(2)
                softVersionArr(0) = 0
                softVersionArr(1) = 0
                softVersionArr(2) = 0
            End Try

            If (Val(softVersionArr(0)) * 100 + Val(softVersionArr(1)) + Val(softVersionArr(2)) / 10000) < 721 Then
                MsgBox("Quasi97 version 7.21.0 or later is needed.")
                Exit Sub
            End If

            If Not (Hdw.ValidateHardwareVersion(HardwareVersionEnum.HVer2002USB)) Then
                MsgBox("Preamp requires QST2002 USB system to run.")
                Exit Sub
            End If

            'enumerate the tests and add them to the suite (collection)
            colHdTestsNET.Clear()
            ' Both collections are cleared before tests are added, so calling this again does not
            ' add duplicates. System tests go to `ColSystemTestsNET`, and per-head tests go to
            ' `colHdTestsNET`.
            ColSystemTestsNET.Clear()
            clsPrTemplate.AddTest(ColSystemTestsNET, staticTestsObj, New IdentificationTests)

            clsPrTemplate.AddTest(colHdTestsNET, staticTestsObj, New FaultTests)

            clsPrTemplate.AddTest(colHdTestsNET, staticTestsObj, New DBHVTest)

            'Reads FHD Voltages.
            clsPrTemplate.AddTest(colHdTestsNET, staticTestsObj, New FHDTest)
            clsPrTemplate.AddTest(colHdTestsNET, staticTestsObj, New FHDPrecisionTest)

            'Sensor tests
            clsPrTemplate.AddTest(colHdTestsNET, staticTestsObj, New SensorTests)

            clsPrTemplate.AddTest(colHdTestsNET, staticTestsObj, New WriterResistance)

            clsPrTemplate.AddTest(ColSystemTestsNET, staticTestsObj, New VCCTests)
            clsPrTemplate.AddTest(ColSystemTestsNET, staticTestsObj, New RDXRDYTests)

            clsPrTemplate.AddTest(ColSystemTestsNET, staticTestsObj, New HeadDetection)
            clsPrTemplate.AddTest(ColSystemTestsNET, staticTestsObj, New PassiveCompTests)

            'Board Tests.
            clsPrTemplate.AddTest(ColSystemTestsNET, staticTestsObj, New TempHumTest)
            clsPrTemplate.AddTest(ColSystemTestsNET, staticTestsObj, New PressureTest)
            clsPrTemplate.AddTest(ColSystemTestsNET, staticTestsObj, New TempTest)

            PRExt.Initialize3(qst, strippedPinArray, physicalExceptPinArray, ColSystemTestsNET, colHdTestsNET)

            'Use V1 supply to supply Vcc to the preamp
            V1Volt = 5
            'V2 (gnd) is not used for preamp.
            V2Volt = 0
            'Use V4 supply for Vee.
            V4Volt = -3

            Hdw.SetVoltReg(1, V1Volt)
            Hdw.SetVoltReg(2, V2Volt)
            Hdw.SetVoltReg(4, V4Volt)


            ' The position of each gain in this list is the register code that `PreampRdxRdyGain`
            ' writes, so the order must match the chip's codes 0 to 4.
            RDxRDyGainARR.Clear()
            RDxRDyGainARR.Add(5.98)
            RDxRDyGainARR.Add(11.93)
            RDxRDyGainARR.Add(18.92)
            RDxRDyGainARR.Add(30.0)
            RDxRDyGainARR.Add(47.53)

            Hdw.MiscIO(CShort(0))
            Hdw.PrWrRdMode = CShort(1)
            Hdw.BiasEnable = 0

            ' Runs after the rest of setup; any exception above skips it and goes to
            ' `ExceptionHandler`.
            SavePreampGain = Pr.PreampGain
            HdList.Columns.Clear()
            HdList.Columns.Add("Head")

        Catch ex As Exception
            ExceptionHandler("Initialize2", ex, ErrModID)
        End Try
    End Sub

    Sub New()
        MyBase.New()
        ID = "TISR7580"
        ' `Pr` points back to this instance, so the `Pr.` calls in this class reach these same
        ' overrides.
        Pr = Me
        pIO = New clsPreampIO
        WriteCurrentMax = 66.05 'mA
        WriteCurrentMin = 8.3
        WriteCurrentRes = 3.85
        mvarWriteCurrent = 30
        ReadBiasMin = 0.45 'mA
        ReadBiasMax = 4.945
        ReadBiasRes = 0.145
        mvarReadBias = 0.1
        mvarHeadSelect = 0
        NumberOfHeads = 8
        ACBiasIndependentFromBHVBias = False

        ' Each stress event gets its display name and a two-item list holding its minimum and
        ' maximum. Ranges are left open (`RestrictedChoice` False), while the two enables are
        ' limited to the choices 0 and 1.
        With ExternalEventNames(ExtEventNames.eenRFHDV)
            .EventName = "Read FHD V"
            .AvailList = New String(1) {}
            .AvailList(0) = CStr(Pr.FHDVMin)
            .AvailList(1) = CStr(Pr.FHDVMax)
            .RestrictedChoice = False
        End With

        With ExternalEventNames(ExtEventNames.eenWFHDV)
            .EventName = "Write FHD V"
            .AvailList = New String(1) {}
            .AvailList(0) = CStr(Pr.FHDVMin)
            .AvailList(1) = CStr(Pr.FHDVMax)
            .RestrictedChoice = False
        End With

        With ExternalEventNames(ExtEventNames.eenFHDEN)
            .EventName = "FHD Enable"
            .AvailList = New String(1) {}
            .AvailList(0) = CStr(0)
            .AvailList(1) = CStr(1)
            .RestrictedChoice = True
        End With

        With ExternalEventNames(ExtEventNames.eenSensBias)
            .EventName = "Sensor Bias (mV)"
            .AvailList = New String(1) {}
            .AvailList(0) = CStr(Pr.SensBiasMin)
            .AvailList(1) = CStr(Pr.SensBiasMax)
            .RestrictedChoice = False
        End With

        With ExternalEventNames(ExtEventNames.eenSensEN)
            .EventName = "Sensor Enable"
            .AvailList = New String(1) {}
            .AvailList(0) = CStr(0)
            .AvailList(1) = CStr(1)
            .RestrictedChoice = True
        End With

        With ExternalEventNames(ExtEventNames.eenRFHDP)
            .EventName = "Read FHD P (mW)"
            .AvailList = New String(1) {}
            .AvailList(0) = CStr(Pr.FHDPMin)
            .AvailList(1) = CStr(Pr.FHDPMax)
            .RestrictedChoice = False
        End With

        With ExternalEventNames(ExtEventNames.eenWFHDP)
            .EventName = "Write FHD P (mW)"
            .AvailList = New String(1) {}
            .AvailList(0) = CStr(Pr.FHDPMin)
            .AvailList(1) = CStr(Pr.FHDPMax)
            .RestrictedChoice = False
        End With
    End Sub

    Private Enum ExtEventNames
        eenWFHDV
        eenRFHDV
        eenFHDEN
        eenSensEN
        eenSensBias
        eenRFHDP
        eenWFHDP
    End Enum

    Private Structure ExternalEvent
        Public EventName As String
        Public EventID As Short
        Public AvailList() As String
        Public RestrictedChoice As Boolean
        Public ModID As String
    End Structure

    Public Enum StressMode
        strStoreParams = 1
        strReStoreParams = 2
        strRunStress = 3
    End Enum

    Public Enum VorI
        Cur = 0
        Volt = 1
    End Enum

    ''' <summary>
    ''' Holds seven entries, indexed by the `ExtEventNames` values 0 through 6.
    ''' </summary>
    Private ExternalEventNames(6) As ExternalEvent

    Public Overrides Sub RunStress(ByVal mode As Short, ByVal EventID As Short, ByRef StressParam As String)
        Dim Temp As String
        Select Case mode
            Case StressMode.strStoreParams
                With qst.CustomStressParameters.CurrentParamLayer
                    ' Registers all seven stress parameters with the current parameter layer,
                    ' using each entry's `EventID`.
                    Call .AddParam(ExternalEventNames(ExtEventNames.eenWFHDV).EventID, False)
                    Call .AddParam(ExternalEventNames(ExtEventNames.eenRFHDV).EventID, False)
                    Call .AddParam(ExternalEventNames(ExtEventNames.eenFHDEN).EventID, False)
                    Call .AddParam(ExternalEventNames(ExtEventNames.eenSensEN).EventID, False)
                    Call .AddParam(ExternalEventNames(ExtEventNames.eenSensBias).EventID, False)
                    Call .AddParam(ExternalEventNames(ExtEventNames.eenRFHDP).EventID, False)
                    Call .AddParam(ExternalEventNames(ExtEventNames.eenWFHDP).EventID, False)
                End With

            Case StressMode.strReStoreParams

            Case StressMode.strRunStress
                ' Each case applies the new value through `Pr` and hands the previous value back
                ' in `StressParam`. The caller can pass that value in again later to undo the
                ' change. The Select takes the first case whose `EventID` matches.
                Select Case EventID
                    Case ExternalEventNames(ExtEventNames.eenWFHDV).EventID
                        Temp = Pr.WFHDV
                        Pr.WFHDV = CSng(StressParam)
                        StressParam = Temp
                    Case ExternalEventNames(ExtEventNames.eenRFHDV).EventID
                        Temp = Pr.RFHDV
                        Pr.RFHDV = CSng(StressParam)
                        StressParam = Temp
                    Case ExternalEventNames(ExtEventNames.eenFHDEN).EventID
                        Temp = Pr.FHDEN
                        Pr.FHDEN = CShort(StressParam)
                        StressParam = Temp
                    Case ExternalEventNames(ExtEventNames.eenSensBias).EventID
                        Temp = Pr.SensBias
                        Pr.SensBias = CSng(StressParam)
                        StressParam = Temp
                    Case ExternalEventNames(ExtEventNames.eenSensEN).EventID
                        Temp = Pr.SensEN
                        Pr.SensEN = CSng(StressParam)
                        StressParam = Temp
                    Case ExternalEventNames(ExtEventNames.eenRFHDP).EventID
                        Temp = Pr.RFHDP
                        Pr.RFHDP = CSng(StressParam)
                        StressParam = Temp
                    Case ExternalEventNames(ExtEventNames.eenWFHDP).EventID
                        Temp = Pr.WFHDP
                        Pr.WFHDP = CSng(StressParam)
                        StressParam = Temp
                End Select

        End Select

    End Sub

    Public Overrides Sub ValidateStressParam(ByVal EventID As Short, ByRef StressParam As String, ByRef isValidParam As Boolean)

        Select Case EventID
            Case ExternalEventNames(ExtEventNames.eenWFHDV).EventID
                ' Zero is always accepted (off) as well as the min-max range; text that is not a
                ' number is not. FHDEN and SensEN are not checked, so isValidParam keeps the value it
                ' had on entry.
                isValidParam = IsNumeric(StressParam) And ((Val(StressParam) = 0) Or ((Val(StressParam) >= FHDVMin) And (Val(StressParam) <= FHDVMax)))
            Case ExternalEventNames(ExtEventNames.eenRFHDV).EventID
                isValidParam = IsNumeric(StressParam) And ((Val(StressParam) = 0) Or ((Val(StressParam) >= FHDVMin) And (Val(StressParam) <= FHDVMax)))
            Case ExternalEventNames(ExtEventNames.eenSensBias).EventID
                isValidParam = IsNumeric(StressParam) And ((Val(StressParam) = 0) Or ((Val(StressParam) >= SensBiasMin) And (Val(StressParam) <= SensBiasMax)))
            Case ExternalEventNames(ExtEventNames.eenRFHDP).EventID
                isValidParam = IsNumeric(StressParam) And ((Val(StressParam) = 0) Or ((Val(StressParam) >= FHDPMin) And (Val(StressParam) <= FHDPMax)))
            Case ExternalEventNames(ExtEventNames.eenWFHDP).EventID
                isValidParam = IsNumeric(StressParam) And ((Val(StressParam) = 0) Or ((Val(StressParam) >= FHDPMin) And (Val(StressParam) <= FHDPMax)))
        End Select
    End Sub

    Private Sub StartStopDeviceTerminateCleanup(ByRef state As Boolean)
        ' Runs on the host's start/stop event while attached. Setting `state` to False and `Start`
        ' to False cancels the start until a `PowerUp` succeeds.
        If state = True And daughterCardCheckFlag = False Then
            state = False
            qst.QuasiParameters.Start = False
        End If

    End Sub
End Class

' Drives one preamp chip for the host tester. The preamp-control calls go through pIO register
' writes, and these calls cover head select, write current, read gain, power, diagnostic mux, and
' heater and sensor stresses. The constructor builds the channel objects and the stress-event
' table, and points Main.Pr at this instance. Initialize2 must then run before power-up, because
' it stores qst and Hdw, registers the tests, sets the supply voltages and fills the gain table
' that the PreampRdxRdyGain setter searches. Cached mvar values outlive power cycles, and PowerUp
' writes them back to the chip. daughterCardCheckFlag links PowerUp, PowerDown and the start-veto
' handler.
Option Explicit On
Imports System.ComponentModel
Imports System.Text
Imports System.Windows.Forms
Imports PreampBaseNET

Public Class Preamp
    Inherits PreampBaseNET.clsPreampBase

    Private Const ErrModID As String = "Preamp: "
    ''' <summary>
    ''' Main.InitPinArray fills both pin lists in Initialize2, and they are then handed to
    ''' Main.PRExt.Initialize3.
    ''' </summary>
    Public mvarPinArray As New List(Of PinArrayItem)
    Public mvarPinExceptArray As New List(Of PinArrayExceptItem)
#Region "Local Variables"
    'preamp gain and common mode in these variables. Add write bias mode.

    Private ACBiasIndependentFromBHVBias As Boolean
    Private mvarSoftBiasEnab As Short
    Private QSTSupportsABHVOffsetOverride As Boolean
    Private mvarWFHDV As Single
    Private mvarRFHDV As Single
    Private mvarFHDEN As Short
    ''' <summary>
    ''' Base preamp gain, read once in Initialize2 before any head select. HeadSelect scales from
    ''' this base, so repeated head changes never build on an already-scaled value.
    ''' </summary>
    Friend DBPreampGain As Double
    Public CurChannel As iPreampChannel
    Private mvarWriteBiasNReadV As Single
    Private mvarReadBiasNReadV As Single
    Private mvarFHDI As Integer
    Private mvarSensBias As Single
    Private mvarSensEN As Short
    Private mvarWFHDP As Single
    Private mvarRFHDP As Single
#End Region
    ''' <summary>
    ''' Head table with a single "Head" column, set up in Initialize2. A "Head List" control event
    ''' replaces it.
    ''' </summary>
    Public HdList As New DataTable
    ''' <summary>
    ''' False only after a failed daughter-card check in PowerUp. While false,
    ''' StartStopDeviceTerminateCleanup blocks starts, and PowerDown detaches that handler.
    ''' </summary>
    Public daughterCardCheckFlag As Boolean = True

    Private Enum ExtEventNames
        eenWFHDV = 0  'write layer, linked to output 4 bias
        eenRFHDV = 1  'read layer, linked to output 2 bias
        eenFHDEN = 2
        eenSensEN = 3
        eenSensBias = 4
        eenRFHDP = 5
        eenWFHDP = 6
    End Enum
    Private Structure ExternalEvent
        Dim EventName As String
        Dim EventID As Short
        Dim AvailList() As String
        Dim RestrictedChoice As Boolean
        Dim ModID As String
    End Structure
    ''' <summary>
    ''' Seven entries, indexed by ExtEventNames.
    ''' </summary>
    Private ExternalEventNames(6) As ExternalEvent
    Public Enum VorI
        Cur
        Volt
    End Enum

    Public ABHVOffset As Single = 0

    ''' <summary>
    ''' These defaults are overwritten from qst.CurPreampParameters and FeatureVector in
    ''' Initialize2.
    ''' </summary>
    Friend abufgainreader As Single = 1.0F
    Friend hsabrdconfigreader As String = "321"
    Friend hsabrdConfigCurMode As String = "21"
    Friend CurSenseModeRDChan As Boolean = True
    Public Enum StressMode
        strStoreParams = 1          'store stress param(s) into layer
        strReStoreParams = 2        'read layer item
        strRunStress = 3            'set stresses
    End Enum

    ' --------------------------------------------- Public: -----------------------------------------------
    ' Class Variables: -----------------------------------------------------------
    Public ReadOnly Property ChipRev() As Short
        Get
            Return 0
        End Get
    End Property

    Private _HeaterOutput As Boolean = False
    ''' <summary>
    ''' Turning the heater output off clears the bits under mask &amp;H3FF in registers 1 and 2.
    ''' Turning it on only stores the flag.
    ''' </summary>
    Public Property heateroutput() As Boolean
        Get
            Return _HeaterOutput
        End Get
        Set(ByVal value As Boolean)
            _HeaterOutput = value
            If value = False Then
                pIO.SetRegBits(1, &H3FF, 0)
                pIO.SetRegBits(2, &H3FF, 0)
            End If
        End Set
    End Property

    Public Overrides Property PreampRdxRdyGain() As Single
        Get
            Return mvarPreampRdxRdyGain
        End Get
        Set(ByVal rxgain As Single)
            ' Only an exact match against an RDxRDyGainARR entry is accepted, and the list
            ' position is the register code. With the list Initialize2 loads, 18.92 gives index 2,
            ' so 2 is written under mask &HF000 of register 0. An unlisted value leaves the
            ' register and the cache unchanged.
            Dim i As Integer = RDxRDyGainARR.FindIndex(Function(j As Single) j = rxgain)
            If i < 0 Then Exit Property
            ' The BitConverter round trip passes the &HF000 bit pattern through as a signed Short
            ' mask.
            pIO.SetRegBits(0, BitConverter.ToInt16(BitConverter.GetBytes(&HF000S), 0), CShort(i))
            mvarPreampRdxRdyGain = rxgain
        End Set
    End Property

    Public Overrides Property HeadSelect() As Short
        Get
            Return mvarHeadSelect
        End Get
        Set(ByVal HdSel As Short)
            mvarHeadSelect = HdSel
            ' The head number goes into the low four bits of register 0.
            pIO.SetRegBits(0, &HF, HdSel)
            Dim RegAval, CDAC As Integer
            CDAC = pIO.GetRegBits(&H40, &H2000)    '6 bits 0-5
            RegAval = pIO.GetRegBits(0, &H3F0)     '6bits
            ' Gain is rescaled from fields read back from the chip. For example, with CDAC 0 and
            ' RegAval 8, the divisor is 1 * 64, so the gain becomes DBPreampGain * 2. With CDAC 1
            ' and the same RegAval, it becomes DBPreampGain / 4. New points Main.Pr at this
            ' instance, so this assignment goes through the PreampGain setter to both read
            ' channels.
            Main.Pr.PreampGain = (DBPreampGain * 128) / ((1 + (7 * CDAC)) * ((2 * RegAval) + 48))

        End Set
    End Property

    ''' <summary>
    ''' The read bias lives in the current channel's source level, not in mvarReadBias.
    ''' </summary>
    Public Overrides Property ReadBias() As Double
        Get
            'added clsreadbias here to set property read bias, the channel no longer handles read bias
            Return CurChannel.SRC.Level(0)
        End Get
        Set(ByVal newValue As Double)

            CurChannel.SRC.Level(0) = newValue

        End Set
    End Property

    Public Overrides Property WriteCurrent() As Double
        Get
            Return mvarWriteCurrent
        End Get
        Set(ByVal newValue As Double)
            Dim WCAval As Short
            If newValue < WriteCurrentMin Then
                mvarWriteCurrent = 0
                WCAval = 0
            Else
                ' The request is rounded to the nearest step above the minimum, and the cache
                ' keeps the value actually set. For example, 30 mA gives (30 - 8.3) / 3.85 = 5.64,
                ' which rounds to code 6 and caches 6 * 3.85 + 8.3 = 31.4 mA. Anything below 8.3
                ' mA writes code 0 and caches 0.
                WCAval = CShort((newValue - WriteCurrentMin) / WriteCurrentRes)
                mvarWriteCurrent = WCAval * WriteCurrentRes + WriteCurrentMin
            End If

            pIO.SetRegBits(5, &H3F, WCAval)

        End Set
    End Property

    ''' <summary>
    ''' No register is written for either case. Only the requested state is cached.
    ''' </summary>
    Public Overrides Sub SetSoftwareBECtrl(ByVal data As Short)

        Select Case data
            Case 1 'enable
                'Don't set SBE to one here, reserved for when going to a read sequence.
            Case Else 'off [0]

        End Select

        mvarSoftBiasEnab = data
    End Sub

    Public Sub ClearFaultRegister()
        ' Writes 0 to all sixteen bits of register 7. The &HFFFF mask is carried as a signed Short
        ' (-1).
        pIO.SetRegBits(7, BitConverter.ToInt16(BitConverter.GetBytes(&HFFFF), 0), 0)
    End Sub


    Public Overrides Sub PreampABHV(ByVal mode As Boolean)
        ' The channel's diagnostic mux is switched first, then the chip's mux bit.
        CurChannel.SelectDiagMux(mode)
        mvarPreampABHV = mode
        If mode Then                      'true = a, false = hv
            pIO.SetRegBits(9, &H200, 0)         'ADC_DIAG_MUX reg address 9 bit 9
        Else
            pIO.SetRegBits(9, &H200, 1)         'ADC_DIAG_MUX reg address 9 bit 9 high.
        End If
    End Sub

    Public Sub IdleMode(ByRef mode As Short)

    End Sub

    Public Overrides Sub PowerUp()
        ' On a failed card check the power bit is cleared and daughterCardCheckFlag goes false, so
        ' StartStopDeviceTerminateCleanup vetoes starts until PowerDown detaches it.
        If Not MyBase.PowerUpValidateDTCard() Then
            AddHandler CType(qst, Quasi97.Application).QuasiParameters.StartStopDeviceTerminate, AddressOf StartStopDeviceTerminateCleanup
            pIO.SetRegBits(Reg4.addr, Reg4.xSLP, 0)
            daughterCardCheckFlag = False
            MsgBox("There was a problem configuring your daughter card. If the problem persists, contact Example Support.")
            Exit Sub
        End If
        daughterCardCheckFlag = True
        Hdw.PrWrRdMode = CShort(1)
        Hdw.BiasEnable = 0
        ' Sets the bit that the failure path clears, the same Reg4.xSLP field.
        pIO.SetRegBits(Reg4.addr, Reg4.xSLP, 1)
        ' The cached settings are written again so the chip matches them after power-up.
        HeadSelect = mvarHeadSelect
        WriteCurrent = mvarWriteCurrent
        ' Skipped while no gain has been cached, because 0 is not in the gain table.
        If mvarPreampRdxRdyGain <> 0 Then PreampRdxRdyGain = mvarPreampRdxRdyGain
        ' Power-up always ends in BHV mode, with the diag mux on the A path and MiscIO 0.
        Fault_BHV_Mode(0)
    End Sub

    Public Overrides Sub PowerDown()
        ' Clears bit 0 of register 4.
        pIO.SetRegBits(4, 1, 0)

        ' Matches the AddHandler in PowerUp's failure branch, so the veto handler is only removed
        ' when it could have been attached.
        If daughterCardCheckFlag = False Then
            RemoveHandler CType(qst, Quasi97.Application).QuasiParameters.StartStopDeviceTerminate, AddressOf StartStopDeviceTerminateCleanup
        End If
    End Sub

    ''' <summary>
    ''' Mode 0 selects the A path of the diag mux, and mode 1 selects the HV path. Each also sets
    ''' the matching MiscIO line. Any other value changes nothing.
    ''' </summary>
    Public Sub Fault_BHV_Mode(ByRef mode As Short)
        Select Case mode
            Case 0 'BHV mode
                PreampABHV(True)
                Hdw.MiscIO(CShort(0))
            Case 1 'Fault mode
                PreampABHV(False)
                Hdw.MiscIO(CShort(1))
        End Select
    End Sub


    Public Overrides Sub PreampControlEventNET(ByVal EventName As String, ByRef RegValArr As DataTable)
        ' Base handling runs first, for every event.
        MyBase.PreampControlEventNET(EventName, RegValArr)
        If EventName = "Head List" Then
            HdList.Clear()
            ' Copy takes a separate table, so later edits to the caller's table do not reach
            ' HdList.
            HdList = RegValArr.Copy
        End If

        If EventName = SelectThisTesterConfig Then
            'deterimine if the passed arguements are the same as our internal state
            Dim newBaseChannel As Boolean = CBool(RegValArr.Rows(0).Item(0))
            qst.ChannelManager.RegisterBaseChannels((MyChannels), newBaseChannel)
            RegValArr.Rows(0).Item(1) = True
        End If

    End Sub

    Private Const SelectThisTesterConfig As String = "SELECTTHISTESTERCONFIG"


    Public Overrides Sub Initialize2(ByRef qsPtr As Object)
        Try
            ' qst must be set before anything else here, because the later steps read StaticTests,
            ' QSTHardware, AppVersion and parameters from it.
            qst = Nothing
            qst = qsPtr
            Dim StaticTests As Object = qst.StaticTests
            StaticTests.colResultNames = Nothing
            Try
                RegisterMyStressEvents(True)
            Catch ex As Exception
            End Try
            Hdw = qst.QSTHardware
            '***************  versioning code to be added here  *******************
            Dim Ver As String

            Dim myarray As String()

            Dim obsolete As Boolean = False
            Dim VerOK As Boolean = False

            Try 'this catches dll versions from 713 to 717 from inhibiting tester control
                myarray = Split(qst.AppVersion, ".")


                ' The dotted version is folded into one number. "7.31.30" gives 700 + 31 + 0.003 =
                ' 731.003, which passes. "7.31.29" gives 731.0029, which falls below the limit and
                ' marks the host obsolete. A version with fewer than three parts throws and is
                ' also treated as obsolete.
                If (Val(myarray(0)) * 100) + Val(myarray(1)) + (Val(myarray(2)) / 10000) < 731.00299 Then

                    obsolete = True

                ElseIf Not Hdw.ValidateHardwareVersion(HardwareVersionEnum.HVer2002Plus) Then
                    MsgBox("This preamp driver requires QST2002Plus system to run")
                Else
                    VerOK = True

                End If
            Catch ex As Exception
                obsolete = True
            End Try


            If obsolete = True Then
                MsgBox("Quasi97 version 7.31.30 or later is needed.")
            End If

            ' Tests are registered only when both the version and the hardware checks pass.
            If VerOK = True Then  'code binds preamp and tester tests here

                colHdTestsNET.Clear()
                ColSystemTestsNET.Clear()
                clsPrTemplate.AddTest(ColSystemTestsNET, StaticTests, New IdentificationTests)


                clsPrTemplate.AddTest(colHdTestsNET, StaticTests, New FaultTests)
                clsPrTemplate.AddTest(colHdTestsNET, StaticTests, New DBHVRATest)
                clsPrTemplate.AddTest(colHdTestsNET, StaticTests, New DBHVRBTest)
                clsPrTemplate.AddTest(colHdTestsNET, StaticTests, New RFHDTest)
                clsPrTemplate.AddTest(colHdTestsNET, StaticTests, New SensorTests)
                clsPrTemplate.AddTest(colHdTestsNET, StaticTests, New WriterResistance)
                clsPrTemplate.AddTest(ColSystemTestsNET, StaticTests, New VCCTests)

                clsPrTemplate.AddTest(ColSystemTestsNET, StaticTests, New RDXRDYTests)
                clsPrTemplate.AddTest(ColSystemTestsNET, StaticTests, New PassiveCompTests)
                clsPrTemplate.AddTest(ColSystemTestsNET, StaticTests, New TempTest)
                clsPrTemplate.AddTest(ColSystemTestsNET, StaticTests, New MDeviceTest)
                clsPrTemplate.AddTest(ColSystemTestsNET, StaticTests, New M2DeviceTest)
            End If

            Main.InitPinArray(mvarPinArray, mvarPinExceptArray)
            Main.PRExt.Initialize3(qst, mvarPinArray, mvarPinExceptArray, ColSystemTestsNET, colHdTestsNET)
            ' When Initialize3 added a generic point-to-point or point-to-ground test, it is
            ' swapped for this driver's own test class under the same key.
            If ColSystemTestsNET.ContainsKey("Point to Point Tests") Then
                ColSystemTestsNET.Remove("Point to Point Tests")
                clsPrTemplate.AddTest(ColSystemTestsNET, StaticTests, New PointPointTests)
            End If
            If ColSystemTestsNET.ContainsKey("Point to Ground Tests") Then
                ColSystemTestsNET.Remove("Point to Ground Tests")
                clsPrTemplate.AddTest(ColSystemTestsNET, StaticTests, New PointGndTests)
            End If

            V1Volt = 5.0
            V2Volt = 5.0
            V4Volt = -3.0

            ' Supplies 1 and 2 are set to +5 V and supply 4 to -3 V.
            Hdw.SetVoltReg(1, V1Volt)
            Hdw.SetVoltReg(2, V2Volt)
            Hdw.SetVoltReg(4, V4Volt)
            '************  save default register addresses here  *************

            pIO.SetRegBits(10, -1, CShort(&H4000))
            ' These five gains map to register codes 0 to 4 by list position. The PreampRdxRdyGain
            ' setter rejects every value until this list is filled.
            RDxRDyGainARR.Clear()
            RDxRDyGainARR.Add(5.98F)
            RDxRDyGainARR.Add(11.93F)
            RDxRDyGainARR.Add(18.92F)
            RDxRDyGainARR.Add(30.0F)
            RDxRDyGainARR.Add(47.53F)

            Hdw.MiscIO(CShort(0))
            Hdw.PrWrRdMode = CShort(1)
            Hdw.BiasEnable = 0

            '*************  other preamp configuration things go here.  ************
            abufgainreader = qst.CurPreampParameters.ABufGain
            hsabrdconfigreader = qst.CurPreampParameters.HSABoardConfiguration
            ' Bit 0 of FeatureVector selects current-sense mode on the read channel.
            CurSenseModeRDChan = CBool(FeatureVector And CShort(1))

            ' Captured once as the base for HeadSelect's gain scaling.
            DBPreampGain = Main.Pr.PreampGain

            HdList.Columns.Clear()
            HdList.Columns.Add("Head")
        Catch exc As Exception
            ' Any exception in the whole setup is routed to ExceptionHandler, and the steps after
            ' the failing one are skipped.
            ExceptionHandler("Initialize2", exc, ErrModID)
        End Try

    End Sub

    ''' <summary>
    ''' Sets the write-current and read-bias limits and steps used by the setters, and makes this
    ''' instance Main.Pr.
    ''' </summary>
    Public Sub New()

        ID = "PA5872"
        mvarWriteCurrent = 30 'mA
        mvarReadBias = 0.1 'ma
        mvarHeadSelect = 0
        WriteCurrentMax = 66.05    'mA
        WriteCurrentMin = 8.3      'mA
        WriteCurrentRes = 3.85     'mA
        ReadBiasMin = 0.45         'mA
        ReadBiasMax = 4.945        'mA
        ReadBiasRes = 0.145       'mA
        NumberOfHeads = 8
        Main.Pr = Me
        ' pIO must exist before initMyChannels, because every channel and bias source is built on
        ' it.
        pIO = New clsPreampIO
        '* Initialize Classes used by the preamp *
        initMyChannels()
        ACBiasIndependentFromBHVBias = False
        '*******************************************

        With ExternalEventNames(ExtEventNames.eenRFHDV)
            ' Voltage events offer the heater source's index-0 limits, and power events offer its
            ' index-1 limits. Enable events are restricted to 0 and 1.
            .EventName = "Read FHD V"
            ReDim .AvailList(1)
            .AvailList = New String() {HWCH.BiasSource.Mins(0), HWCH.BiasSource.Maxes(0)}
            .RestrictedChoice = False
        End With
        With ExternalEventNames(ExtEventNames.eenWFHDV)
            .EventName = "Write FHD V"
            ReDim .AvailList(1)
            .AvailList = New String() {HWCH.BiasSource.Mins(0), HWCH.BiasSource.Maxes(0)}
            .RestrictedChoice = False
        End With
        With ExternalEventNames(ExtEventNames.eenFHDEN)
            .EventName = "FHD Enable"
            ReDim .AvailList(1)
            .AvailList(0) = 0
            .AvailList(1) = 1
            .RestrictedChoice = True
        End With
        With ExternalEventNames(ExtEventNames.eenSensBias)
            .EventName = "Sensor Bias (mV)"
            ReDim .AvailList(1)
            .AvailList(0) = TACH.Src.Min
            .AvailList(1) = TACH.BiasSource.Max
            .RestrictedChoice = False
        End With
        With ExternalEventNames(ExtEventNames.eenSensEN)
            .EventName = "Sensor Enable"
            ReDim .AvailList(1)
            .AvailList(0) = 0
            .AvailList(1) = 1
            .RestrictedChoice = True
        End With
        With ExternalEventNames(ExtEventNames.eenRFHDP)
            .EventName = "Read FHD P (mW)"
            ReDim .AvailList(1)
            .AvailList = New String() {HWCH.BiasSource.Mins(1), HWCH.BiasSource.Maxes(1)}
            .RestrictedChoice = False
        End With
        With ExternalEventNames(ExtEventNames.eenWFHDP)
            .EventName = "Write FHD P (mW)"
            ReDim .AvailList(1)
            .AvailList = New String() {HWCH.BiasSource.Mins(1), HWCH.BiasSource.Maxes(1)}
            .RestrictedChoice = False
        End With


    End Sub
    '************* preamp control *************************



    Public Overrides Sub RunStress(ByVal mode As Short, ByVal EventID As Short, ByRef StressParam As String)
        ' Each run-stress case swaps the values. It saves the present setting, applies
        ' StressParam, then returns the saved setting through StressParam. Calling again with the
        ' returned string restores the earlier state. strReStoreParams has no case here.
        Select Case mode
            Case StressMode.strRunStress
                Dim OrigParam As String
                Select Case EventID

                    Case ExternalEventNames(ExtEventNames.eenWFHDV).EventID
                        OrigParam = HWCH.BiasSource.EncodeBiasStressValue(True)
                        ' The Boolean selects the write (True) or read (False) heater, and the
                        ' last argument picks voltage (0) or power (1).
                        HWCH.BiasSource.DecodeAndSetHTRBias(StressParam, True, 0)
                        StressParam = OrigParam
                    Case ExternalEventNames(ExtEventNames.eenRFHDV).EventID
                        OrigParam = HWCH.BiasSource.EncodeBiasStressValue(False)
                        HWCH.BiasSource.DecodeAndSetHTRBias(StressParam, False, 0)
                        StressParam = OrigParam
                    Case ExternalEventNames(ExtEventNames.eenFHDEN).EventID
                        OrigParam = HWCH.Src.Output(0)
                        HWCH.Src.Output(0) = CBool(StressParam)
                        StressParam = OrigParam
                    Case ExternalEventNames(ExtEventNames.eenSensBias).EventID
                        OrigParam = TACH.Src.Level(0)
                        TACH.Src.Level(0) = CDbl(StressParam)
                        StressParam = OrigParam
                    Case ExternalEventNames(ExtEventNames.eenSensEN).EventID
                        OrigParam = TACH.Src.Output(0)
                        TACH.Src.Output(0) = CBool(StressParam)
                        StressParam = OrigParam
                    Case ExternalEventNames(ExtEventNames.eenRFHDP).EventID
                        OrigParam = HWCH.BiasSource.EncodeBiasStressValue(False)
                        HWCH.BiasSource.DecodeAndSetHTRBias(StressParam, False, 1)
                        StressParam = OrigParam
                    Case ExternalEventNames(ExtEventNames.eenWFHDP).EventID
                        OrigParam = HWCH.BiasSource.EncodeBiasStressValue(True)
                        HWCH.BiasSource.DecodeAndSetHTRBias(StressParam, True, 1)
                        StressParam = OrigParam
                End Select

            ' Registers all seven event IDs in the current custom-stress layer.
            Case StressMode.strStoreParams
                Dim CurLayer As Object
                CurLayer = qst.CustomStressParameters.CurrentParamLayer
                CurLayer.AddParam(ExternalEventNames(ExtEventNames.eenWFHDV).EventID, False)
                CurLayer.AddParam(ExternalEventNames(ExtEventNames.eenRFHDV).EventID, False)
                CurLayer.AddParam(ExternalEventNames(ExtEventNames.eenFHDEN).EventID, False)
                CurLayer.AddParam(ExternalEventNames(ExtEventNames.eenSensEN).EventID, False)
                CurLayer.AddParam(ExternalEventNames(ExtEventNames.eenSensBias).EventID, False)
                CurLayer.AddParam(ExternalEventNames(ExtEventNames.eenRFHDP).EventID, False)
                CurLayer.AddParam(ExternalEventNames(ExtEventNames.eenWFHDP).EventID, False)

        End Select
    End Sub

    Public Overrides Sub ValidateStressParam(ByVal EventID As Short, ByRef StressParam As String, ByRef isValidParam As Boolean)

        Select Case EventID
            Case ExternalEventNames(ExtEventNames.eenWFHDV).EventID, ExternalEventNames(ExtEventNames.eenRFHDV).EventID
                ' Zero is always accepted. Otherwise, the value must lie within the source's
                ' limits. Val returns 0 for text that is not numeric, so "abc" passes as 0. FHD
                ' Enable and Sensor Enable have no case, so isValidParam keeps whatever the caller
                ' passed in.
                isValidParam = (Val(StressParam) = 0.0) Or ((Val(StressParam) >= HWCH.BiasSource.Mins(0)) And (Val(StressParam) <= HWCH.BiasSource.Maxes(0)))
            Case ExternalEventNames(ExtEventNames.eenSensBias).EventID
                isValidParam = (Val(StressParam) = 0.0) Or ((Val(StressParam) >= TACH.Src.Min) And (Val(StressParam) <= TACH.Src.Max))

            Case ExternalEventNames(ExtEventNames.eenRFHDP).EventID, ExternalEventNames(ExtEventNames.eenWFHDP).EventID
                isValidParam = (Val(StressParam) = 0.0) Or ((Val(StressParam) >= HWCH.BiasSource.Mins(1)) And (Val(StressParam) <= HWCH.BiasSource.Maxes(1)))

        End Select
    End Sub

    ''' <summary>
    ''' Makes ReadCHA the current channel and applies the system default read bias for channel 1.
    ''' </summary>
    Public Function SelectDefaultChannel() As Q97Shared.MeasChannel
        CurChannel = ReadCHA.SelectMe
        ReadCHA.Bias(0) = qst.SystemParameters.DefaultReadBiasCh1
        Return CurChannel
    End Function

    ''' <summary>
    ''' Get reads from whichever channel is current. Set writes both read channels, narrowed to
    ''' Single.
    ''' </summary>
    Public Overrides Property PreampGain() As Double
        Get
            Return CurChannel.ABHVGain
        End Get
        Set(ByVal newValue As Double)

            ReadCHA.ABHVGain = CSng(newValue)
            ReadCHB.ABHVGain = CSng(newValue)

        End Set
    End Property

    Private Sub initMyChannels()

        ' Runs only when the channels already exist, re-registering the base channels before they
        ' are rebuilt.
        If ReadCHA IsNot Nothing Then
            qst.channelmanager.registerbasechannels(MyChannels, False)  ' set up a minimal channel configuration. Base channels.
        End If
        ' Each channel gets its own bias source, and all share pIO. The two read channels are told
        ' apart by ChanNumber 0 and 1.
        Dim aReadBias As New clsReadBias
        aReadBias.ChanNumber = 0
        aReadBias.PIO = pIO
        ReadCHA = New clsReadChannel(pIO)
        ReadCHA.ChannelTag = "Reader"
        ReadCHA.BiasSource = aReadBias

        Dim aReadBiasB As New clsReadBias
        aReadBiasB.ChanNumber = 1
        aReadBiasB.PIO = pIO
        ReadCHB = New clsReadChannel(pIO)
        ReadCHB.ChannelTag = "RD-B"
        ReadCHB.BiasSource = aReadBiasB

        Dim aWriteBias As New clsWRBias(pIO)
        WriteCH = New clsWRChannel(pIO)
        WriteCH.ChannelTag = "Writer"
        WriteCH.BiasSource = aWriteBias

        Dim aFHeaterBias As New clsHeaterBias(pIO, True)
        HWCH = New clsHeaterChannel(pIO)
        HWCH.ChannelTag = "FHD"
        HWCH.BiasSource = aFHeaterBias

        Dim aTABias As New clsTABias(pIO)
        TACH = New clsTAChannel(pIO)
        TACH.ChannelTag = "Sensor"
        TACH.BiasSource = aTABias

        ' ReadCHA is the default current channel, which ReadBias and PreampGain read through.
        CurChannel = ReadCHA
    End Sub

    ''' <summary>
    ''' Attached only after a failed card check. A start request (state True) is turned down by
    ''' setting state to False and stopping the host start.
    ''' </summary>
    Private Sub StartStopDeviceTerminateCleanup(ByRef state As Boolean)
        If state = True Then
            If daughterCardCheckFlag = False Then
                state = False
                qst.QuasiParameters.Start() = False
            End If
        End If
    End Sub
End Class

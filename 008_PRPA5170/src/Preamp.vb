Imports System.Math
Imports System.Windows.Forms
Imports PreampBaseNET

''' <summary>
''' Each setting is cached in a member field and written to a register field through pIO. PowerUp
''' wipes the registers and replays the cache, so a new setting needs both.
''' </summary>
Public Class Preamp
    Inherits PreampBaseNET.clsPreampBase
    '////////////////////////////////////////////////////////////////////////////////
    '// Symbolic Modules:
    '////////////////////////////////////////////////////////////////////////////////
    Const ErrModID As String = "Preamp: "

    Private Enum ExtEventNames
        eenRFHDV
        eenWFHDV
        eenFHDEN
        eenRFHDP
        eenWFHDP
        eenSensBias
        eenSensEN
    End Enum

    '////////////////////////////////////////////////////////////////////////////////
    Private Structure ExternalEvent
        Dim EventName As String
        Dim eventID As Integer
        Dim AvailList() As String
        Dim RestrictedChoice As Boolean
        Dim ModID As String
    End Structure

    '////////////////////////////////////////////////////////////////////////////////
    '//Enumbrations:
    '////////////////////////////////////////////////////////////////////////////////
    Enum VorI               'Enum for Vcc and Icc tests.
        Cur
        Volt
    End Enum


    '////////////////////////////////////////////////////////////////////////////////
    Enum StressMode
        strStoreParams = 1
        strReStoreParams = 2
        strRunStress = 3
    End Enum

    Public HdList As New DataTable
    ''' <summary>
    ''' This holds 1 when auto-calibration finished during PowerUp and 0 when SimCal was applied.
    ''' </summary>
    Public AutoCalOK As Single

    '/////////////////////////////////////////////////////////////////////////////
    '//Revision 2.0
    '/////////////////////////////////////////////////////////////////////////////
    '//Preamp Properties:
    '/////////////////////////////////////////////////////////////////////////////
    '//Member Variables

    Private mvarID As String    'Preamp ID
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

    Private ACBiasIndependentFromBHVBias As Boolean   'This flag indicates whether the AC bias is independent from the BHV bias. If it is, Preamp
    'object is responsible to replicate the data when setting the new AC bias current value and turning off BHV mode.  The default is false.

    '///////////////////////////////////////////////////////////////////////////
    '// Member Variables
    Private mvarSoftBiasEnab As Integer
    Private QSTSupportsABHVOffsetOverride As Boolean

    ''' <summary>
    ''' This is false only after a failed card check in PowerUp, and StartStopDeviceTerminateCleanup
    ''' reads it.
    ''' </summary>
    Public daughterCardCheckFlag As Boolean = True
    '///////////////////////////////////////////////////////////////////////////
    Private ExternalEventNames(6) As ExternalEvent
    Dim mvarRFHDV As Single
    Dim mvarWFHDV As Single
    Dim mvarRFHDP As Single
    Dim mvarWFHDP As Single
    Dim mvarFHDEN As Integer
    Dim mvarSensBias As Single
    Dim mvarSensEN As Integer
    Dim mvarMiscIO As Integer


    '********************************************************************************
    '//*****************************************************************************
    '//Amux Fault Port Bit Constant (for QST Preamp HW Rev Xr0 and Xr1)
    '****************************************************************************

    Public Property AMUX_FLT_BIT() As Integer
        Get
        End Get
        Set(ByVal Value As Integer)
        End Set
    End Property

    Public ReadOnly Property Revision() As Integer
        Get
            Revision = 0
            ' Every FHD limit and step follows this check on ID, so ID has to be set before heater
            ' values are written.
            If InStr(ID, "R70") > 0 Then
                Revision = 1
            End If
        End Get
    End Property

    '********************************************************************************
    '//*****************************************************************************
    '//Read FHD Voltage
    '****************************************************************************
    Public Property FHDEN() As Integer
        Get
            FHDEN = mvarFHDEN
        End Get
        Set(ByVal Value As Integer)
            mvarFHDEN = Value
            ' Disabling zeroes both heater code fields but keeps the cached values. Enabling
            ' writes nothing, so the heater values have to be set again afterwards.
            If Value = 0 Then
                pIO.SetRegBits(1, &H3FF, 0)
                pIO.SetRegBits(2, &H3FF, 0)
            End If
        End Set
    End Property

    Public ReadOnly Property FHDVMin() As Single
        Get
            FHDVMin = 0.0#
        End Get
    End Property

    Public ReadOnly Property FHDPMin() As Single
        Get
            FHDPMin = 0.0#
            ' In revision 1, (169.78 - 2.5) / 0.656 = 255 steps. In revision 0, 168.8 rounds to
            ' the top 10-bit code, since 1023 × 0.165 = 168.795.
            If Revision = 1 Then
                FHDPMin = 2.5
            End If
        End Get
    End Property

    Public ReadOnly Property FHDVMax() As Single
        Get
            FHDVMax = 4.092
            If Revision = 1 Then
                FHDVMax = 4.1565
            End If
        End Get
    End Property

    Public ReadOnly Property FHDPMax() As Single
        Get
            FHDPMax = 168.8
            If Revision = 1 Then
                FHDPMax = 169.78
            End If
        End Get
    End Property

    Public ReadOnly Property FHDVInc() As Single
        Get
            FHDVInc = 0.004
            If Revision = 1 Then
                FHDVInc = 0.0163
            End If
        End Get
    End Property

    Public ReadOnly Property FHDPInc() As Single
        Get
            FHDPInc = 0.165
            If Revision = 1 Then
                FHDPInc = 0.656
            End If
        End Get
    End Property
    Public Property RFHDV() As Single
        Get
            RFHDV = mvarRFHDV
        End Get
        Set(ByVal Value As Single)
            Dim Code As Long
            ' The request is quantized with CInt, which rounds halves to even, and the property
            ' returns the quantized value. In revision 0, 1.0 V gives code 250 and reads back 1.0,
            ' and the top code 1023 × 0.004 is 4.092. In revision 1, 255 steps of 0.0163 reach
            ' 4.1565. Zero or negative writes code 0 and stores 0.
            Code = CInt((Value - FHDVMin) / FHDVInc)
            If Value > 0.0# Then
                mvarRFHDV = Code * FHDVInc + FHDVMin
            Else
                mvarRFHDV = 0
                Code = 0
            End If
            pIO.SetRegBits(2, &H3FF, CShort(Code))     'Read/Write FHD V S mode 
            pIO.SetRegBits(4, &H8000S, 1)  'Set MUX address to RFHDV
        End Set
    End Property

    Public Property RFHDP() As Single
        Get
            RFHDP = mvarRFHDP
        End Get
        Set(ByVal Value As Single)
            Dim Code As Long
            Code = CInt((Value - FHDPMin) / FHDPInc)
            If Code < 0 Then Code = 0
            If Value > 0.0# Then
                mvarRFHDP = Code * FHDPInc + FHDPMin
            Else
                mvarRFHDP = 0
                Code = 0
            End If
            ' V and P share one 10-bit code field (register 2 for read, register 1 for write) and
            ' one mux bit, bit 15 of register 4, which is common to read and write, so the last
            ' setter called decides what the hardware holds. P setters switch the mux before
            ' writing the code; V setters switch it after.
            pIO.SetRegBits(4, &H8000S, 0)   'Set MUX address to RFHDP
            pIO.SetRegBits(2, &H3FF, CShort(Code))    'Read/Write FHD V S mode 
        End Set
    End Property
    Public Property WFHDV() As Single
        Get
            WFHDV = mvarWFHDV
        End Get
        Set(ByVal Value As Single)
            Dim Code As Long
            Code = CInt((Value - FHDVMin) / FHDVInc)
            If Value > 0.0# Then
                mvarWFHDV = Code * FHDVInc + FHDVMin
            Else
                mvarWFHDV = 0
                Code = 0
            End If
            pIO.SetRegBits(1, &H3FF, CShort(Code))     'Read/Write FHD V S mode 
            pIO.SetRegBits(4, &H8000S, 1)   'Set MUX address to WFHDV
        End Set
    End Property
    Public Property WFHDP() As Single
        Get
            WFHDP = mvarWFHDP
        End Get
        Set(ByVal Value As Single)
            Dim Code As Long
            Code = CInt((Value - FHDPMin) / FHDPInc)
            If Code < 0 Then Code = 0
            If Value > 0.0# Then
                mvarWFHDP = Code * FHDPInc + FHDPMin
            Else
                mvarWFHDP = 0
                Code = 0
            End If
            pIO.SetRegBits(4, &H8000S, 0)  'Set MUX address to WFHDP
            pIO.SetRegBits(1, &H3FF, CShort(Code))     'Read/Write FHD V S mode 
        End Set
    End Property

    '********************************************************************************
    '//*****************************************************************************
    '//Read Sensor Enable
    '****************************************************************************
    Public Property SensEN() As Integer
        Get
            SensEN = mvarSensEN
        End Get
        Set(ByVal Value As Integer)
            mvarSensEN = Value
            ' Disabling clears both the bias field and the enable bit (register 3, bit 1).
            ' Enabling sets only the enable bit, so after a disable the bias field stays 0 until
            ' SensBias is set again.
            If Value = 0 Then
                pIO.SetRegBits(13, &HF800S, 0)
                pIO.SetRegBits(3, 2, 0)
            Else
                pIO.SetRegBits(3, 2, 1)      'Enable VBIAS
            End If
        End Set
    End Property

    Public ReadOnly Property SensMin() As Single
        Get
            SensMin = 50.0
        End Get
    End Property

    Public ReadOnly Property SensMax() As Single
        Get
            SensMax = 236.0
        End Get
    End Property

    Public ReadOnly Property SensInc() As Single
        Get
            SensInc = 6.0
        End Get
    End Property

    Public Property SensBias() As Single
        Get
            SensBias = mvarSensBias
        End Get
        Set(ByVal Value As Single)
            Dim Code As Long
            ' The sensor bias is 50 mV plus 6 mV per code in a 5-bit field. Code 31 gives 236, the
            ' SensMax, and 110 mV gives code 10.
            Code = CInt((Value - SensMin) / SensInc)
            If Code < 0 Then Code = 0
            If Value > 0.0# Then
                mvarSensBias = Code * SensInc + SensMin
            Else
                mvarSensBias = 0
                Code = 0
            End If
            pIO.SetRegBits(13, &HF800S, CShort(Code))
        End Set
    End Property


    Public Overrides Property ACTestBias() As Double
        Get
            ACTestBias = mvarACTestBias
        End Get
        Set(ByVal Value As Double)
            'Not used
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


    '*****************************************************************************
    Public Overrides Sub SetSoftwareBECtrl(ByVal data As Short)
        Select Case data
            Case 0
            Case 1
            Case Else
        End Select
        mvarSoftBiasEnab = data     'Save the state.

    End Sub

    Public Sub ClearFaultRegister()
        pIO.SetRegBits(7, &HFFS, 0)
    End Sub

    '*****************************************************************************
    Public Overrides Property PreampRdxRdyGain() As Single
        Get
            PreampRdxRdyGain = mvarPreampRdxRdyGain
        End Get
        Set(ByVal Value As Single)
            Dim DataBit As Short
            ' The list index is the 3-bit gain code in register 0, so Value must equal one of the
            ' table entries exactly.
            DataBit = CShort(RDxRDyGainARR.FindIndex(Function(o) o = Value))
            If DataBit < 0 Then Exit Property
            pIO.SetRegBits(0, &H1C00S, DataBit)
            mvarPreampRdxRdyGain = Value
            mvarPreampRdxRdyGain = Value
        End Set
    End Property


    '*****************************************************************************
    Public Overrides Sub PreampABHV(ByVal mode As Boolean)
        If mode = True Then
            mvarPreampABHV = True
            ' The whole 6-bit field of register 9 is replaced, so its other bits are cleared. The
            ' hold-bypass bit &H400 set in PowerUp lies outside this mask.
            pIO.SetRegBits(9, &H3FS, 2)     'Enable A8 (ABHV mode enable)
        Else
            pIO.SetRegBits(9, &H3FS, 0)     'Disable A8
            mvarPreampABHV = False
        End If
    End Sub

    '********************************************************************************
    '//*****************************************************************************
    '//For QST or QPASS powerdown
    '****************************************************************************
    Public Sub IdleMode(ByVal mode As Integer)
        If mode <> 0 Then
            pIO.SetRegBits(4, 2, 1)
        Else
            pIO.SetRegBits(4, 2, 0)
        End If
    End Sub


    '*********************************************************************************
    Public Overrides Sub PowerDown()
        ' The idle bit (register 4, bit 1) is set before the power bit (bit 0) is cleared.
        IdleMode(-1)
        pIO.SetRegBits(4, 1, 0)    'PowerUp = 0
    End Sub

    '*****************************************************************************
    '//Change Test Event
    Public Overrides Sub PreampControlEvent(ByVal EventName As String, ByRef RegValArr As Object, ByRef locObj As Object)
        Dim rowCnt As Integer

        Select Case EventName
            Case Is = "Preamp PowerUp"
                GoTo vdPRBiasTestsSetTestPoints_Default_Handler
            Case Is = "Preamp PowerDown"
                GoTo vdPRBiasTestsSetTestPoints_Default_Handler
            Case Is = "Preamp Head Select"
                GoTo vdPRBiasTestsSetTestPoints_Default_Handler

                'Change Write and Bias Current
            Case Is = "Change Write Current"
                GoTo vdPRBiasTestsSetTestPoints_Default_Handler
            Case Is = "Change Bias Current"
                GoTo vdPRBiasTestsSetTestPoints_Default_Handler
            Case Is = "Head List"
                GoTo vdPRBiasTestsSetTestPoints_Default_4_Handler
            Case "Preamp Gain List"
                GoTo vdPRBiasTestsSetTestPoints_Default_1_Handler

        End Select
        Exit Sub

vdPRBiasTestsSetTestPoints_Default_Handler:
        Dim TestPointArrMin As Integer = RegValArr.LowerBound(1)
        Dim TestPointArrMax As Integer = RegValArr.UpperBound(1)
        ' Each row holds register, mask and value in columns 0, 1 and 2, and rows are applied in
        ' order. Unknown event names return without effect.
        For rowCnt = TestPointArrMin To TestPointArrMax
            pIO.SetRegBits(CShort(RegValArr(rowCnt, 0)), CShort(RegValArr(rowCnt, 1)), CShort(RegValArr(rowCnt, 2)))
        Next

        Exit Sub

vdPRBiasTestsSetTestPoints_Default_4_Handler:
        ' "Head List" must pass a DataTable and "Preamp Gain List" a List(Of Single); DirectCast
        ' throws on any other type.
        HdList = DirectCast(RegValArr, DataTable)

        Exit Sub
vdPRBiasTestsSetTestPoints_Default_1_Handler:
        'Gain tabel for Read and Write X-mode and Y-mode Gains.
        RDxRDyGainARR = DirectCast(RegValArr, List(Of Single))
    End Sub

    '*****************************************************************************
    Public Overrides Sub PowerUp()
        Dim cnt As Integer
        ' On a failed card check, the power bit is cleared and daughterCardCheckFlag goes false,
        ' so StartStopDeviceTerminateCleanup vetoes the terminate. Nothing else is configured.
        If Not MyBase.PowerUpValidateDTCard() Then
            'Not using DT DIO card, don't configure this device.
            AddHandler CType(qst, Quasi97.Application).QuasiParameters.StartStopDeviceTerminate, AddressOf StartStopDeviceTerminateCleanup
            pIO.SetRegBits(4, 1, 0)    'PowerUp = 0
            daughterCardCheckFlag = False   'set flag false so that StartStopDeviceTerminateCleanup will know it's not configuring hardware during powerup
            MessageBox.Show("There was a problem configuring your daughter card. If the problem persists, contact Example Support.")
            Exit Sub
        End If
        daughterCardCheckFlag = True
        Hdw.PrWrRdMode = 1
        Hdw.BiasEnable = 0
        ' Register 11 is set to 128 first and both loops skip it, so it keeps that value while
        ' registers 0 to 10 and 12 to 63 are cleared.
        pIO.SetRegBits(11, &HFFFFS, 128)
        For cnt = 0 To 10   'Set all registers in the preamp to 0.
            pIO.SetRegBits(cnt, &HFFFFS, 0)
        Next
        For cnt = 12 To 63
            pIO.SetRegBits(cnt, &HFFFFS, 0)
        Next
        pIO.SetRegBits(9, &H400S, 1)                '//Put Hold Bypass in Write Mode
        pIO.SetRegBits(0, &HE000S, 2)               '//ECAD (this must be written after HBPWrite is set to avoid
        '//electric memory effects)
        pIO.SetRegBits(13, &HF8S, 31)               'Write BIAS = 63 //* 3/18/05 page 7
        pIO.SetRegBits(4, 1, 1)                     'Power Up
        ' Idle stays set through calibration and is cleared afterwards.
        IdleMode(-1)

        'For HW Rev. 1.2 and up, if Preamp AutoCAL never runs before (or not computed).  SimCAL will be applied.
        Dim cali As Integer
        ' Up to three calibration pulses are sent, and the loop stops as soon as the done bit
        ' (register 29, &H800) reads 1. AutoCalOK keeps the final reading, 1 or 0, and 0 selects
        ' the SimCal path below and in HeadSelect.
        For cali = 1 To 3
            pIO.SetRegBits(29, &H1000S, 1)  'PA_CAL_PULSE
            gTimer.Wait(1) 'wait for AutoCal complete'
            If pIO.GetRegBits(29, &H800S) = 1 Then Exit For
        Next cali
        AutoCalOK = pIO.GetRegBits(29, &H800S)

        If AutoCalOK = 0.0 Then
            'Apply SimCal if AutoCAL never runs.
            pIO.SetRegBits(29, &H400S, 1)
            pIO.SetRegBits(25, &HE000S, 2)
        End If
        '*****
        IdleMode(0)                                 'IdleMode = LOW
        pIO.SetRegBits(4, &H8000S, 0)               'GPIO_C4 = LOW
        ClearFaultRegister()
        ' The head must be saved before the next line, because setting HeadSelect overwrites
        ' mvarHeadSelect. Re-applying it after the register wipe rewrites the head field and
        ' recomputes PreampGain from the calibration result just obtained.
        saveHeadSelect = mvarHeadSelect
        HeadSelect = -1
        HeadSelect = CShort(saveHeadSelect)
        WriteCurrent = mvarWriteCurrent
        ReadBias = mvarReadBias
        ' Zero means no gain was ever chosen, and the table lookup would find no entry.
        If mvarPreampRdxRdyGain <> 0 Then
            PreampRdxRdyGain = mvarPreampRdxRdyGain
        End If
        ' These self-assignments replay the cached settings into the registers zeroed above.
        ' Heater codes go before FHDEN, so FHDEN = 0 then clears them. SensBias goes before
        ' SensEN, because enabling only sets the enable bit and relies on the bias field already
        ' holding its code. Only the P setters are replayed, so the mux bit in register 4 ends at
        ' 0 and the cached V values are not written back.
        Pr.RFHDP = Pr.RFHDP
        Pr.WFHDP = Pr.WFHDP
        Pr.FHDEN = Pr.FHDEN
        Pr.SensBias = Pr.SensBias
        Pr.SensEN = Pr.SensEN
        Fault_BHV_Mode(0)                               'Enable BHV (V1). Needed for power up
    End Sub

    ''' <summary>
    ''' BHV is entered by setting MiscIO to 0 before enabling ABHV, and left by disabling ABHV
    ''' before setting MiscIO to 1, so in neither path is ABHV on while MiscIO is 1. Other modes do
    ''' nothing, and the function returns Nothing.
    ''' </summary>
    Public Function Fault_BHV_Mode(ByVal mode As Integer)
        'mode=0 in BHV mode.
        'mode=1 in MSWrite mode (fault mode)
        Select Case mode
            Case 0  'BHV mode.
                Hdw.MiscIO(0)
                PreampABHV(True)             'Enable BHV. Disable X-mode if it's ever enabled.
            Case 1  'MSW Mode
                PreampABHV(False)
                Hdw.MiscIO(1)
        End Select
    End Function

    '********************************************************************************
    '//*****************************************************************************
    '//WRITE HEAD SELECT
    Public Overrides Property HeadSelect() As Short
        Get
            HeadSelect = mvarHeadSelect
        End Get
        Set(ByVal Value As Short)
            mvarHeadSelect = Value
            pIO.SetRegBits(0, &HFS, Value)
            'Update the Preamp gain
            If AutoCalOK <> 0.0 Then
                ' Gain is rescaled from the base captured in Initialize2, never from the current
                ' value, so repeated head selects do not compound. The 3-bit exponent field of
                ' register 29 (or register 25 after SimCal) gives gain = base / 2^(field - 1). For
                ' example, base 200 with field 3 gives 50, field 1 leaves 200, and field 0 gives
                ' 400.
                Pr.PreampGain = SavePreampGain / (2 ^ (pIO.GETREGBits(29, &HE000S) - 1))
            Else
                'In the event SimCal is applied
                Pr.PreampGain = SavePreampGain / (2 ^ (pIO.GETREGBits(25, &HE000S) - 1))
            End If
        End Set
    End Property

    '************************************************************************
    'Initialize2:  Used with new project system
    'touchstone dependencies should never be referenced here.  This project should
    'load without references.
    Public Overrides Sub Initialize2(ByRef qstPtr As Object)
        Dim inPinAvailToSystemSettings As List(Of PinArrayItem)
        Dim inPinExcludeSystemSettings As List(Of PinArrayExceptItem)
        inPinAvailToSystemSettings = New List(Of PinArrayItem)()
        inPinExcludeSystemSettings = New List(Of PinArrayExceptItem)()


        Try

            'Since (Pr Unit Type is not selected) The list would be just the main modules of the
            'specific preamp because. If more than one preamp is used select the appropiate one here.
            InitPinArray(inPinAvailToSystemSettings, inPinExcludeSystemSettings)
            qst = Nothing
            qst = qstPtr
            Dim ti As Object = qst.StaticTests
            ti.colResultNames = Nothing

            Try
                ' Stress registration runs before the version check in its own Try, so a host
                ' without those commands still loads.
                RegisterMyStressEvents(True)
            Catch ex As Exception
                'it's OK if raise an error.  Means the user is old version QST and those are new commands
            End Try

            Hdw = qst.QSTHardware

            Dim tempArr() As String
            Try
                tempArr = Strings.Split(CStr(qst.AppVersion), ".")
            Catch ex As Exception
                'version won't be in this form in CloudQuasi
                tempArr = {0, 0, 0}
            End Try
            ' The version is packed as major × 100 + minor + patch / 10000. So 7.21.0 gives 721
            ' and passes, while 7.20.9 gives 720.0009 and fails. Exiting here leaves no tests
            ' registered and no supply voltages set.
            If Val(tempArr(0)) * 100 + Val(tempArr(1)) + Val(tempArr(2)) / 10000 < 721 Then  ', QST Requirement at V7!!
                '// 2_ReadFaultStatus is using the new Fault_bhv_mode and PreampControlEvent command as of 7211
                MsgBox("Quasi97 version 7.21.0 or later is needed.")
                Exit Sub
            End If

            If Not Hdw.ValidateHardwareVersion(Main.HardwareVersionEnum.HVer2002USB) Then
                'print error message
                MsgBox("Preamp requires QST2002 USB system to run.")
                Exit Sub
            End If

            colHdTestsNET.Clear()
            ColSystemTestsNET.Clear()

            clsPrTemplate.AddTest(ColSystemTestsNET, ti, New IdentificationTests)

            clsPrTemplate.AddTest(colHdTestsNET, ti, New FaultTests)

            '********* Addition for Hold Bypass Tests
            clsPrTemplate.AddTest(colHdTestsNET, ti, New DBHVTest)

            '***************************************************
            '' System Test
            clsPrTemplate.AddTest(ColSystemTestsNET, ti, New VCCTests)
            clsPrTemplate.AddTest(ColSystemTestsNET, ti, New RDXRDYTests)
            clsPrTemplate.AddTest(colHdTestsNET, ti, New VCCHeadTests)

            'No PreAmp Bias test

            'Add Temp system test
            clsPrTemplate.AddTest(ColSystemTestsNET, ti, New TempTest)
            'Add MDevice system test
            clsPrTemplate.AddTest(ColSystemTestsNET, ti, New MDeviceTest)

            clsPrTemplate.AddTest(colHdTestsNET, ti, New WriteRes)
            clsPrTemplate.AddTest(colHdTestsNET, ti, New FHDTest)
            clsPrTemplate.AddTest(colHdTestsNET, ti, New SensorTest)
            clsPrTemplate.AddTest(colHdTestsNET, ti, New AutoCalTest)

            ''Add PassiveComponask test to system
            If Hdw.HardwareModel = "2001Plus" Then

                clsPrTemplate.AddTest(ColSystemTestsNET, ti, New PassiveCompTests)
            End If
            PRExt.Initialize3(qst, inPinAvailToSystemSettings, inPinExcludeSystemSettings, ColSystemTestsNET, colHdTestsNET)

            V1_VOLT = 5
            V2_VOLT = 5
            V4_VOLT = -3

            Hdw.SetVoltReg(1, V1_VOLT)
            Hdw.SetVoltReg(2, V2_VOLT)
            Hdw.SetVoltReg(4, V4_VOLT)
            ' The order defines the code: 5.5 is code 0 and 62.5 is code 7. A "Preamp Gain List"
            ' event can replace this table.
            RDxRDyGainARR.Clear()
            RDxRDyGainARR.Add(5.5F)
            RDxRDyGainARR.Add(8.0F)
            RDxRDyGainARR.Add(11.0F)
            RDxRDyGainARR.Add(15.5F)
            RDxRDyGainARR.Add(22.5F)
            RDxRDyGainARR.Add(31.5F)
            RDxRDyGainARR.Add(45.0F)
            RDxRDyGainARR.Add(62.5F)

            'Get the original preamp gain.
            SavePreampGain = Pr.PreampGain
            Hdw.MiscIO(0)
            Hdw.PrWrRdMode = 1

            '//THIS device is BHV.  (No Whisper).
        Catch ex As Exception
            ExceptionHandler("Initialize2", ex, ErrModID)
        End Try
    End Sub

    '*****************************************************************************
    '******* 3/9/2005 *****
    Public Overrides Property ReadBias() As Double
        Get
            ReadBias = mvarReadBias
        End Get
        '******* 5/19/2005 *****

        Set(ByVal Value As Double)
            Dim Code As Long
            ' For example, 2 V gives (2 - 0.45) / 0.145 = 10.69, which becomes code 11 and is
            ' stored as 2.045. Negative codes clamp to 0, and ReadBiasMax 4.945 is code 31 in the
            ' 6-bit field.
            Code = CInt((Value - mvarReadBiasMin) / mvarReadBiasRes)
            If Code < 0 Then Code = 0
            mvarReadBias = Code * mvarReadBiasRes + mvarReadBiasMin
            pIO.SetRegBits(0, &H3F0S, CShort(Code))
        End Set
    End Property

    Public Overrides Property WriteCurrent() As Double
        Get
            'Gets the Write current for the Preamp.
            WriteCurrent = mvarWriteCurrent
        End Get
        '******* 5/19/2005 *****
        Set(ByVal Value As Double)
            Dim Code As Long
            ' For example, 30 mA gives (30 - 8.3) / 3.85 = 5.64, which becomes code 6 and is
            ' stored as 31.4. WriteCurrentMax 66.05 is code 15.
            Code = CInt((Value - mvarWriteCurrentMin) / mvarWriteCurrentRes)
            If Code < 0 Then Code = 0
            mvarWriteCurrent = Code * mvarWriteCurrentRes + mvarWriteCurrentMin
            pIO.SetRegBits(5, &H3FS, CShort(Code))
        End Set
    End Property


    Public Sub New()
        mvarID = "Sample"    'Preamp ID
        mvarWriteCurrent = 30    'Preamp write current
        mvarReadBias = 2         'Preamp read bias voltage
        mvarHeadSelect = 0
        mvarWriteCurrentMax = 66.05
        mvarWriteCurrentMin = 8.3
        mvarWriteCurrentRes = 3.85
        mvarReadBiasMin = 0.45
        mvarReadBiasMax = 4.945
        mvarReadBiasRes = 0.145
        mvarNumberOfHeads = 8
        pIO = New clsPreampIO()
        Main.Pr = Me                   'Make it global

        ACBiasIndependentFromBHVBias = False        'False is default value.  Set this value to True only for specific preamp that supports AC bias independent from BHV bias operation.

        'Set the external event names
        '1)
        With ExternalEventNames(ExtEventNames.eenRFHDV)
            .EventName = "Read DFH V"
            ReDim .AvailList(1)
            ' These lists are filled while ID is still "Sample", so the ranges use the revision 0
            ' limits, and a later ID change does not update them. They read through Pr, so Main.Pr
            ' must be set above first.
            .AvailList(0) = CStr(Pr.FHDVMin)
            .AvailList(1) = CStr(Pr.FHDVMax)
            .RestrictedChoice = False
        End With

        '2)
        With ExternalEventNames(ExtEventNames.eenWFHDV)
            .EventName = "Write DFH V"
            ReDim .AvailList(1)
            .AvailList(0) = CStr(Pr.FHDVMin)
            .AvailList(1) = CStr(Pr.FHDVMax)
            .RestrictedChoice = False
        End With

        '3)
        With ExternalEventNames(ExtEventNames.eenFHDEN)
            .EventName = "FHD Enable"
            ReDim .AvailList(1)
            .AvailList(0) = CStr(0)
            .AvailList(1) = CStr(1)
            .RestrictedChoice = True
        End With

        '4)
        With ExternalEventNames(ExtEventNames.eenRFHDP)
            .EventName = "Read DFH P (mW)"
            ReDim .AvailList(1)
            .AvailList(0) = CStr(Pr.FHDPMin)
            .AvailList(1) = CStr(Pr.FHDPMax)
            .RestrictedChoice = False
        End With

        '5)
        With ExternalEventNames(ExtEventNames.eenWFHDP)
            .EventName = "Write DFH P (mW)"
            ReDim .AvailList(1)
            .AvailList(0) = CStr(Pr.FHDPMin)
            .AvailList(1) = CStr(Pr.FHDPMax)
            .RestrictedChoice = False
        End With

        '6) 
        With ExternalEventNames(ExtEventNames.eenSensEN)
            .EventName = "Sensor Enable"
            ReDim .AvailList(1)
            .AvailList(0) = CStr(0)
            .AvailList(1) = CStr(1)
            .RestrictedChoice = True
        End With

        '7)
        With ExternalEventNames(ExtEventNames.eenSensBias)
            .EventName = "Sensor Bias (mV)"
            ReDim .AvailList(1)
            .AvailList(0) = CStr(Pr.SensMin)
            .AvailList(1) = CStr(Pr.SensMax)
            .RestrictedChoice = False
        End With
    End Sub

    Public Overrides Property NumberOfHeads() As Short
        Get
            NumberOfHeads = CShort(mvarNumberOfHeads)
        End Get
        Set(ByVal Value As Short)
            mvarNumberOfHeads = Value
        End Set
    End Property

    Public Overrides Property ReadBiasMax() As Double
        Get
            ReadBiasMax = mvarReadBiasMax
        End Get
        Set(ByVal Value As Double)
            mvarReadBiasMax = Value
        End Set
    End Property

    Public Overrides Property ReadBiasMin() As Double
        Get
            ReadBiasMin = mvarReadBiasMin
        End Get
        Set(ByVal Value As Double)
            mvarReadBiasMin = Value
        End Set
    End Property

    Public Overrides Property ReadBiasRes() As Double
        Get
            ReadBiasRes = mvarReadBiasRes
        End Get
        Set(ByVal Value As Double)
            mvarReadBiasRes = Value
        End Set
    End Property

    Public Overrides Property WriteCurrentMax() As Double
        Get
            WriteCurrentMax = mvarWriteCurrentMax
        End Get
        Set(ByVal Value As Double)
            mvarWriteCurrentMax = Value
        End Set
    End Property

    Public Overrides Property WriteCurrentMin() As Double
        Get
            WriteCurrentMin = mvarWriteCurrentMin
        End Get
        Set(ByVal Value As Double)
            mvarWriteCurrentMin = Value
        End Set
    End Property

    Public Overrides Property WriteCurrentRes() As Double
        Get
            WriteCurrentRes = mvarWriteCurrentRes
        End Get
        Set(ByVal Value As Double)
            mvarWriteCurrentRes = Value
        End Set
    End Property

    Private Sub Class_Terminate()
        qst = Nothing
    End Sub

    Public Overrides Property DataBitMask() As Integer
        Get
            DataBitMask = CInt(mvarDataBitMask)
        End Get
        Set(ByVal Value As Integer)
            mvarDataBitMask = Value
        End Set
    End Property

    Public Overrides Property PreampGain() As Double
        Get
            PreampGain = mvarPreampGain
        End Get
        Set(ByVal Value As Double)
            mvarPreampGain = Value
        End Set
    End Property
    Public Overrides Property FeatureVector() As Double
        Get
            FeatureVector = mvarFeatureVector
        End Get
        Set(ByVal Value As Double)
            mvarFeatureVector = Value
        End Set
    End Property

    Public Overrides Property ID() As String
        Get
            ID = mvarID
        End Get
        Set(ByVal Value As String)
            mvarID = Value
        End Set
    End Property

    '************************************************************************************************************************
    '**** Preamp Stress Event Stuff
    '************************************************************************************************************************

    Private Sub CustomStressEvents_RunStress(ByVal mode As Integer, ByVal eventID As Integer, ByVal StressParam As String)
        'Stress is being told to report the stress parameter in a string form. This is how it will be displayed on the GUI (converted back to number later)
        'Or we can just send back ParamID as numeric
        'Stress is being told to set the parameter from a string form. This is how it will be set from the GUI (can be converted to number)
        'or just leave it as is
        RunStress(CShort(mode), CShort(eventID), StressParam)
    End Sub

    Public Overrides Sub RunStress(ByVal mode As Short, ByVal eventID As Short, ByRef StressParam As String)

        Dim x As Object
        Dim tempVar As String
        Select Case mode
            Case StressMode.strStoreParams
                x = qst.CustomStressParameters.CurrentParamLayer
                'register the stress parameters with the stress system so we get these events and the string back
                x.AddParam(ExternalEventNames(ExtEventNames.eenRFHDV).eventID, False)    'all these parameters are key.  At most 16 parameters can be registered.
                x.AddParam(ExternalEventNames(ExtEventNames.eenWFHDV).eventID, False)
                x.AddParam(ExternalEventNames(ExtEventNames.eenFHDEN).eventID, False)
                x.AddParam(ExternalEventNames(ExtEventNames.eenRFHDP).eventID, False)
                x.AddParam(ExternalEventNames(ExtEventNames.eenWFHDP).eventID, False)
                x.AddParam(ExternalEventNames(ExtEventNames.eenSensEN).eventID, False)
                x.AddParam(ExternalEventNames(ExtEventNames.eenSensBias).eventID, False)
            Case StressMode.strReStoreParams
            Case StressMode.strRunStress
                Select Case eventID
                    Case ExternalEventNames(ExtEventNames.eenFHDEN).eventID
                        tempVar = CStr(Pr.FHDEN)
                        ' The previous value is read first and handed back in StressParam, so the
                        ' caller can restore it. Because the setters quantize, the returned value
                        ' is the stepped one. The enable parameters go through Val, which yields 0
                        ' for non-numeric text, while CSng throws on it.
                        Pr.FHDEN = CType(Val(StressParam), Integer)
                        StressParam = tempVar
                    Case ExternalEventNames(ExtEventNames.eenRFHDV).eventID
                        tempVar = CStr(Pr.RFHDV)
                        Pr.RFHDV = CSng(StressParam)
                        StressParam = tempVar
                    Case ExternalEventNames(ExtEventNames.eenWFHDV).eventID
                        tempVar = CStr(Pr.WFHDV)
                        Pr.WFHDV = CSng(StressParam)
                        StressParam = tempVar
                    Case ExternalEventNames(ExtEventNames.eenRFHDP).eventID
                        tempVar = CStr(Pr.RFHDP)
                        Pr.RFHDP = CSng(StressParam)
                        StressParam = tempVar
                    Case ExternalEventNames(ExtEventNames.eenWFHDP).eventID
                        tempVar = CStr(Pr.WFHDP)
                        Pr.WFHDP = CSng(StressParam)
                        StressParam = tempVar
                    Case ExternalEventNames(ExtEventNames.eenSensEN).eventID
                        tempVar = CStr(Pr.SensEN)
                        Pr.SensEN = CType(Val(StressParam), Integer)
                        StressParam = tempVar
                    Case ExternalEventNames(ExtEventNames.eenSensBias).eventID
                        tempVar = CStr(Pr.SensBias)
                        Pr.SensBias = CSng(StressParam)
                        StressParam = tempVar
                End Select

        End Select
    End Sub

    Private Sub CustomStressEvents_ValidateStressParam(ByVal eventID As Integer, ByVal StressParam As String, ByVal isValidParam As Boolean)
        ValidateStressParam(CShort(eventID), StressParam, isValidParam)
    End Sub

    Public Overrides Sub ValidateStressParam(ByVal eventID As Short, ByRef StressParam As String, ByRef isValidParam As Boolean)
        ' Every stress value is accepted here.
        isValidParam = True
    End Sub

    Public Overrides Sub Dispose()
        Try
            'clean up stress events (they are events so we should un-assign.
            RegisterMyStressEvents(False)


            qst = Nothing
            If Pr.InterfaceObj Is Nothing = False Then
                Pr.InterfaceObj = Nothing
            End If
            Pr = Nothing
        Catch ex As Exception
            'We had problems cleaning up so do nothing here.
        End Try
    End Sub


    Private Sub StartStopDeviceTerminateCleanup(ByRef state As Boolean)
        ' This only vetoes while the card check has failed. It clears state and also drops Start
        ' so the run does not continue.
        If state = True And daughterCardCheckFlag = False Then
            state = False   'Don't do anything and we prevented the termination sub from continuing. It's still starting
            qst.QuasiParameters.Start = False   'DoStartStopDeviceTerminate fires only after PowerUp.  However, the Start command may occur due to these two lines of code.
        End If

    End Sub

End Class

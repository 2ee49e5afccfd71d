' Drives one preamp model on the tester by turning engineering values (write current, read bias,
' heater voltage or power, sensor bias, gain) into register fields through pIO, and caching each
' quantized value so it can be read back and sent again. Initialize2 attaches to the host
' application, registers the test lists, sets supply voltages and fills the gain table. PowerUp
' then checks the daughter card, host version and hardware, zeroes the registers and replays every
' cached setting through its property setter. Several setters share register 0 and register 4, and
' HeadSelect and ReadBias both recompute PreampGain from SavePreampGain, so the order of calls
' decides the final gain and mode bits.
Imports Quasi97
Imports System.Collections.Generic
Imports PreampBaseNET.clsPrTemplate
Imports System.Runtime.InteropServices
Imports PreampBaseNET

''' <summary>
''' Preamp model 5275 functionality
''' </summary>
''' <remarks></remarks>
<ComVisibleAttribute(True), _
        ClassInterfaceAttribute(ClassInterfaceType.AutoDual)> _
Public Class Preamp
    Inherits clsPreampBase
    Const ErrModID As String = "Preamp: "
    Private ACBiasIndependentFromBHVBias As Boolean
    Private mvarSoftBiasEnab As Short
    'QST 2000 support for manipulating BHV offset during AE testing.
    Private QSTSupportsABHVOffsetOverride As Boolean

    Private mvarWFHDV As Single
    Private mvarRFHDV As Single
    Private mvarFHDEN As Short

    ''' <summary>
    ''' Holds one row per head in a single "Head" column; both control-event overrides rebuild or
    ''' replace it on the "Head List" event.
    ''' </summary>
    Public HdList As New DataTable
    ''' <summary>
    ''' Gain captured in Initialize2; HeadSelect and ReadBias divide this baseline rather than the
    ''' current PreampGain, so repeated calls do not compound.
    ''' </summary>
    Private SavePreampGain As Double

    ''' <summary>
    ''' Set False when PowerUp's daughter-card check fails; StartStopDeviceTerminateCleanup reads it
    ''' to cancel a start.
    ''' </summary>
    Public daughterCardCheckFlag As Boolean = True
    ''' <summary>
    ''' Tracks whether StartStopDeviceTerminateCleanup is attached, so PowerUp and PowerDown do not
    ''' add it twice or remove it when it is not attached.
    ''' </summary>
    Private cleanupHandlerAdded As Boolean

    Private mvarWriteBiasNReadV As Single
    Private mvarReadBiasNReadV As Single

    Private mvarFHDI As Integer
    Private mvarSensBias As Single
    Private mvarSensEN As Short
    Private mvarWFHDP As Single
    Private mvarRFHDP As Single
    ''' <summary>
    ''' Seven slots, indexed by the ExtEventNames values; each describes one stress parameter's
    ''' name, limits and whether only the listed values may be chosen.
    ''' </summary>
    Private ExternalEventNames(6) As ExternalEvent

    ''' <summary>
    ''' Sets power-on defaults and the write-current and read-bias ranges the setters quantize
    ''' against; Pr is assigned before the With blocks because they read limits through it.
    ''' </summary>
    Sub New()
        ID = "TC5275"
        mvarWriteCurrent = 30
        mvarReadBias = 0.1
        mvarHeadSelect = 0
        WriteCurrentMax = 66.05
        WriteCurrentMin = 8.3
        WriteCurrentRes = 3.85
        ReadBiasMin = 0.45
        ReadBiasMax = 4.945
        ReadBiasRes = 0.145
        NumberOfHeads = 8
        Pr = Me
        pIO = New clsPreampIO
        ACBiasIndependentFromBHVBias = False 'initialized 121504

        ' Slots are filled out of order, but each index matches its ExtEventNames member (1 is
        ' eenRFHDV, 0 is eenWFHDV, and so on); free-range entries keep min and max as two list
        ' items.
        With ExternalEventNames(1)
            .EventName = "Read FHD V"
            ReDim .AvailList(1)
            .AvailList(0) = Pr.FHDVMin
            .AvailList(1) = Pr.FHDVMax
            .RestrictedChoice = False
        End With

        With ExternalEventNames(0)
            .EventName = "Write FHD V"
            ReDim .AvailList(1)
            .AvailList(0) = Pr.FHDVMin
            .AvailList(1) = Pr.FHDVMax
            .RestrictedChoice = False
        End With

        ' FHD Enable and Sensor Enable are restricted to the two listed values 0 and 1.
        With ExternalEventNames(2)
            .EventName = "FHD Enable"
            ReDim .AvailList(1)
            .AvailList(0) = 0
            .AvailList(1) = 1
            .RestrictedChoice = True
        End With
        With ExternalEventNames(4)
            .EventName = "Sensor Bias (mV)"
            ReDim .AvailList(1)
            .AvailList(0) = Pr.SensBiasMin
            .AvailList(1) = Pr.SensBiasMax
            .RestrictedChoice = False
        End With
        With ExternalEventNames(3)
            .EventName = "Sensor Enable"
            ReDim .AvailList(1)
            .AvailList(0) = 0
            .AvailList(1) = 1
            .RestrictedChoice = True
        End With
        With ExternalEventNames(5)
            .EventName = "Read FHD P (mW)"
            ReDim .AvailList(1)
            .AvailList(0) = Pr.FHDPMin
            .AvailList(1) = Pr.FHDPMax
            .RestrictedChoice = False
        End With
        With ExternalEventNames(6)
            .EventName = "Write FHD P (mW)"
            ReDim .AvailList(1)
            .AvailList(0) = Pr.FHDPMin
            .AvailList(1) = Pr.FHDPMax
            .RestrictedChoice = False
        End With
    End Sub

    ''' <summary>
    ''' Chiprevision. Not available in 5275. Always 0
    ''' </summary>
    ''' <value>chiprev</value>
    ''' <returns>Chiprev. Unavailable on 5275. Returns 0</returns>
    ''' <remarks>5275 does not have a silicon rev register</remarks>
    Public ReadOnly Property ChipRev() As Short
        Get
            ChipRev = 0
        End Get
    End Property

    Public Overrides Property PreampRdxRdyGain() As Single
        Get
            PreampRdxRdyGain = mvarPreampRdxRdyGain
        End Get
        Set(ByVal Data As Single)
            ' FindIndex needs an exact Single match against RDxRDyGainARR, which Initialize2 fills
            ' with five gains in code order. For example 18.92 gives index 2, written into the
            ' three-bit field &H1C00 of register 0; a value not in the list leaves register and
            ' cache unchanged.
            Dim tmp As Single = Data 'replace luck in inferring equality in real world
            Dim tmpData As Short
            tmpData = RDxRDyGainARR.FindIndex(Function(x) x = tmp)
            If tmpData < 0 Then Exit Property
            pIO.SetRegBits(0, &H1C00S, tmpData)
            mvarPreampRdxRdyGain = tmp
        End Set
    End Property

    Public Property FHDEN() As Short
        Get
            FHDEN = mvarFHDEN
        End Get
        Set(ByVal Data As Short)
            ' Only zero touches hardware: it clears both heater fields (register 1 for write,
            ' register 2 for read). A nonzero value is only cached; heater levels reach the
            ' registers through the V or P setters.
            mvarFHDEN = Data
            If Data = 0 Then
                pIO.SetRegBits(1, &H3FFS, 0)
                pIO.SetRegBits(2, &H3FFS, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Heater voltage range; 4.092 / 0.004 = 1023, the largest code the ten-bit field &amp;H3FF can
    ''' hold.
    ''' </summary>
    Public ReadOnly Property FHDVMin() As Single
        Get
            FHDVMin = 0
        End Get
    End Property

    Public ReadOnly Property FHDVMax() As Single
        Get
            FHDVMax = 4.092
        End Get
    End Property

    Public ReadOnly Property FHDVInc() As Single
        Get
            FHDVInc = 0.004
        End Get
    End Property

    Public Property WFHDV() As Single
        Get
            WFHDV = mvarWFHDV
        End Get
        Set(ByVal Data As Single)
            ' Quantizes to a step count; the Single-to-Short conversion rounds to nearest. For
            ' example 1.0 V gives 250 and caches 1.0, while 1.001 V gives 250.25, rounds to 250
            ' and also caches 1.0. Below FHDVMin the field is written as 0.
            Dim TmpData As Short
            If Data < FHDVMin Then
                mvarWFHDV = 0
                TmpData = 0
            Else
                TmpData = (Data - FHDVMin) / FHDVInc
                mvarWFHDV = TmpData * FHDVInc + FHDVMin
            End If
            ' Writes 1 to bit 15 of register 4; the P setters write 0 there, and since that bit
            ' serves both channels, the heater setter that ran last decides it.
            pIO.SetRegBits(4, &H8000S, 1)
            pIO.SetRegBits(1, &H3FFS, TmpData)
        End Set
    End Property

    Public Property RFHDV() As Single
        Get
            RFHDV = mvarRFHDV
        End Get
        Set(ByVal Data As Single)
            Dim TmpData As Short
            If Data < FHDVMin Then
                mvarRFHDV = 0
                TmpData = 0
            Else
                TmpData = (Data - FHDVMin) / FHDVInc
                mvarRFHDV = TmpData * FHDVInc + FHDVMin
            End If
            ' Same quantization and mode bit as WFHDV, but into register 2, the read heater field.
            pIO.SetRegBits(4, &H8000S, 1)
            pIO.SetRegBits(2, &H3FFS, TmpData)
        End Set
    End Property

    ''' <summary>
    ''' Heater power range in mW; 168.8 / 0.165 is about 1023.03, which rounds to 1023, the top of
    ''' the ten-bit field.
    ''' </summary>
    Public ReadOnly Property FHDPMin() As Single
        Get
            FHDPMin = 0
        End Get
    End Property

    Public ReadOnly Property FHDPMax() As Single
        Get
            FHDPMax = 168.8
        End Get
    End Property

    Public ReadOnly Property FHDPInc() As Single
        Get
            FHDPInc = 0.165
        End Get
    End Property

    Public Property WFHDP() As Single
        Get
            WFHDP = mvarWFHDP
        End Get
        Set(ByVal Data As Single)
            ' Clamps into range before quantizing. For example 50 mW gives 50 / 0.165 = 303.03,
            ' code 303, cached as 49.995 mW.
            If Data < FHDPMin Then
                Data = FHDPMin
            End If
            If Data > FHDPMax Then
                Data = FHDPMax
            End If
            Dim TmpData As Short = (Data - FHDPMin) / FHDPInc
            mvarWFHDP = TmpData * FHDPInc + FHDPMin
            ' Writes 0 to the mode bit that the V setters set to 1.
            pIO.SetRegBits(4, &H8000S, 0)
            pIO.SetRegBits(1, &H3FFS, TmpData)
        End Set
    End Property

    Public Property RFHDP() As Single
        Get
            RFHDP = mvarRFHDP
        End Get
        Set(ByVal Data As Single)
            If Data < FHDPMin Then
                Data = FHDPMin
            End If
            If Data > FHDPMax Then
                Data = FHDPMax
            End If
            Dim TmpData As Short = (Data - FHDPMin) / FHDPInc
            mvarRFHDP = TmpData * FHDPInc + FHDPMin
            ' Same clamping, quantization and mode bit as WFHDP, but into register 2.
            pIO.SetRegBits(4, &H8000S, 0)
            pIO.SetRegBits(2, &H3FFS, TmpData)
        End Set
    End Property

    Public Property SensEN() As Short
        Get
            SensEN = mvarSensEN
        End Get
        Set(ByVal Data As Short)
            ' Disabling clears the five-bit bias field in register 13 as well as bit 1 of register
            ' 3; enabling sets only that bit, so after a disable the bias field stays 0 until
            ' SensBias is assigned again.
            mvarSensEN = Data
            If Data = 0 Then
                pIO.SetRegBits(13, &HF800S, 0)
                pIO.SetRegBits(3, &H2S, 0)
            Else
                pIO.SetRegBits(3, &H2S, 1)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Sensor bias range in mV; (319 - 40) / 9 = 31, the largest code for the five-bit field
    ''' &amp;HF800 of register 13.
    ''' </summary>
    Public ReadOnly Property SensBiasMin() As Single
        Get
            SensBiasMin = 40
        End Get
    End Property

    Public ReadOnly Property SensBiasMax() As Single
        Get
            SensBiasMax = 319
        End Get
    End Property

    Public ReadOnly Property SensBiasInc() As Single
        Get
            SensBiasInc = 9
        End Get
    End Property

    Public Property SensBias() As Single
        Get
            SensBias = mvarSensBias
        End Get
        Set(ByVal Data As Single)
            If Data < SensBiasMin Then
                Data = SensBiasMin
            End If
            If Data > SensBiasMax Then
                Data = SensBiasMax
            End If
            ' Clamped, then rounded to a step count: 100 mV gives 60 / 9 = 6.67, code 7, cached as
            ' 103 mV.
            Dim TmpData As Short = (Data - SensBiasMin) / SensBiasInc
            mvarSensBias = TmpData * SensBiasInc + SensBiasMin
            ' Codes 0 to 2 are all reported as SensBiasMin while the code itself is still written;
            ' for example 58 mV gives code 2 in the register, cached as 40 mV.
            If TmpData <= 2 Then
                mvarSensBias = SensBiasMin
            End If
            ' Clears bit 6 of register 15 before the bias code is written.
            pIO.SetRegBits(15, &H40S, 0)
            pIO.SetRegBits(13, &HF800S, TmpData)
        End Set
    End Property

    Public Overrides Property HeadSelect() As Short
        Get
            HeadSelect = mvarHeadSelect
        End Get
        Set(ByVal Position As Short)
            Dim tmpFHD As Integer
            Dim tmpRDXRDY As Integer
            ' The head number goes into the low four bits of register 0, which also holds the
            ' read-bias code (&H3F0), the gain select (&H1C00) and the &H1E000 bits PowerUp
            ' writes, so each setter masks only its own field.
            mvarHeadSelect = Position
            pIO.SetRegBits(0, &HFS, Position)
            ' Recomputes PreampGain from bit 13 of register 48 (factor 1 or 8) and the read-bias
            ' code. For example with bit 13 clear and code 4 the divisor is 1 * (2.5 * 4 + 50) =
            ' 60, so PreampGain becomes SavePreampGain * 128 / 60.
            tmpFHD = pIO.GetRegBits(48, &H2000S)
            tmpRDXRDY = pIO.GetRegBits(0, &H3F0S)
            Pr.PreampGain = SavePreampGain * 128 / ((1 + 7 * tmpFHD) * (2.5 * tmpRDXRDY + 50))
        End Set
    End Property

    Public Overrides Property ReadBias() As Double
        Get
            ReadBias = mvarReadBias
        End Get
        Set(ByVal Data As Double)
            Dim TmpData As Short
            If Data < ReadBiasMin Then 'Not specified in RR5275 or previous
                mvarReadBias = 0
                TmpData = 0
            Else
                ' Rounded step count: 1.0 gives (1.0 - 0.45) / 0.145 = 3.79, code 4, cached as
                ' 1.03; the top value 4.945 gives code 31.
                TmpData = (Data - ReadBiasMin) / ReadBiasRes
                mvarReadBias = TmpData * ReadBiasRes + ReadBiasMin
            End If
            pIO.SetRegBits(0, &H3F0S, TmpData)
            Dim tmp As Integer
            ' With bit 13 of register 48 clear and a bias of 1.03, PreampGain becomes
            ' SavePreampGain * 128 / 1.03; with it set the divisor is eight times larger.
            tmp = pIO.GetRegBits(48, &H2000S)
            ' This formula differs from the one in HeadSelect. Whichever setter runs last decides
            ' PreampGain. When the bias is 0, PreampGain is left as it was.
            If mvarReadBias <> 0 Then Pr.PreampGain = SavePreampGain * 128 / ((1 + 7 * tmp) * mvarReadBias)
        End Set
    End Property

    Public Overrides Property WriteCurrent() As Double
        Get
            WriteCurrent = mvarWriteCurrent
        End Get
        Set(ByVal Data As Double)
            Dim TmpData As Short
            'Data is current in mA
            If Data < WriteCurrentMin Then
                TmpData = 0
                mvarWriteCurrent = 0
            Else
                ' Rounded step count: 30 mA gives (30 - 8.3) / 3.85 = 5.64, code 6, cached as 31.4
                ' mA; 66.05 gives code 15. The code goes to the six-bit field &H3F of register 5,
                ' and below the minimum both cache and field are 0.
                TmpData = (Data - WriteCurrentMin) / WriteCurrentRes
                mvarWriteCurrent = TmpData * WriteCurrentRes + WriteCurrentMin
            End If
            pIO.SetRegBits(5, &H3FS, TmpData)
        End Set
    End Property

    ''' <summary>
    ''' Records the requested mode in mvarSoftBiasEnab without writing any register.
    ''' </summary>
    Public Overrides Sub SetSoftwareBECtrl(ByVal data As Short)
        Dim biasVal As Short
        biasVal = data
        Select Case biasVal
            Case 1
            Case 2
                'NOT SUPPORTED!
            Case Else
        End Select
        mvarSoftBiasEnab = data
    End Sub
    ''' <summary>
    ''' Writes 0 to all sixteen bits of register 7; PowerUp calls it right after enabling the
    ''' device.
    ''' </summary>
    Public Sub ClearFaultRegister()
        pIO.SetRegBits(7, &HFFFFS, 0)
    End Sub
    ''' <summary>
    ''' Caches the mode in mvarPreampABHV and writes 2 (on) or 0 (off) into the low six bits of
    ''' register 9; Fault_BHV_Mode pairs it with a MiscIO line level.
    ''' </summary>
    Public Overrides Sub PreampABHV(ByVal mode As Boolean)
        If mode Then
            mvarPreampABHV = True
            pIO.SetRegBits(9, &H3FS, 2)
        Else
            mvarPreampABHV = False
            pIO.SetRegBits(9, &H3FS, 0)
        End If
    End Sub


    Sub IdleMode(ByRef mode As Short)

    End Sub

    ''' <summary>
    ''' Calls IdleMode with -1, then clears the device enable bit (bit 0 of register 4) that PowerUp
    ''' sets.
    ''' </summary>
    Public Overrides Sub PowerDown()
        Dim mode As Short = -1

        IdleMode(mode)
        pIO.SetRegBits(4, &H1S, 0)
        'MDevice disabled
        If (cleanupHandlerAdded) Then
            ' This handler is added only when PowerUp fails the daughter-card check, so it is
            ' removed only while it is attached.
            RemoveHandler CType(qst, Quasi97.Application).QuasiParameters.StartStopDeviceTerminate, AddressOf StartStopDeviceTerminateCleanup
            cleanupHandlerAdded = False
        End If
    End Sub

    ''' <summary>
    ''' The daughter-card check runs first; on failure it attaches the start-blocking handler,
    ''' disables the device and returns before any other register is touched, and on success it
    ''' detaches that handler if an earlier failure attached it.
    ''' </summary>
    Public Overrides Sub PowerUp()
        If (Not MyBase.PowerUpValidateDTCard()) Then
            If Not cleanupHandlerAdded Then
                AddHandler CType(qst, Quasi97.Application).QuasiParameters.StartStopDeviceTerminate, AddressOf StartStopDeviceTerminateCleanup
                cleanupHandlerAdded = True
            End If

            pIO.SetRegBits(4, &H1S, 0)
            daughterCardCheckFlag = False
            MessageBox.Show("There was a problem configuring your daughter card. If the problem persists, contact Veltrix Support.")
            Return
        Else
            daughterCardCheckFlag = True
            If cleanupHandlerAdded Then
                RemoveHandler CType(qst, Quasi97.Application).QuasiParameters.StartStopDeviceTerminate, AddressOf StartStopDeviceTerminateCleanup
                cleanupHandlerAdded = False
            End If
        End If

        Dim i As Short
        Hdw.PrWrRdMode = 1S
        Hdw.BiasEnable = 0 'turnoff biases so disable wont shortout
        ' Register 11 gets &H100 first and is skipped by both loops, so that value survives; the
        ' low byte of every other register from 0 to 63 is cleared.
        pIO.SetRegBits(11, &HFFFFS, &H100S)
        For i = 0 To 10
            pIO.SetRegBits(i, &HFFS, 0)
        Next
        For i = 12 To 63
            pIO.SetRegBits(i, &HFFS, 0)
        Next

        '***need QST version 7.21 or later
        Dim adaptedPackages() As String
        On Error Resume Next
        adaptedPackages = Split(qst.AppVersion, ".")
        ' Version is major * 100 + minor + build / 10000: "7.21.5" gives 721.0005 and passes,
        ' "7.20.9" gives 720.0009 and fails. An error while splitting the version also fails the
        ' check.
        If Err.Number <> 0 Or (Val(adaptedPackages(0)) * 100 + Val(adaptedPackages(1)) + Val(adaptedPackages(2)) / 10000) < 721 Then
            Err.Clear()
            MsgBox("Quasi97 version 7.21.0 or later is needed.")
            Exit Sub
        End If
        If (Not Hdw.ValidateHardwareVersion(Main.HardwareVersionEnum.HVer2002USB)) Then
            MsgBox("Preamp requires QST2002 USB system to run.")
            Exit Sub
        End If
        pIO.SetRegBits(9, &H400S, 1) 'enable read/write sharing AMUX
        pIO.SetRegBits(13, &HF8S, &H1FS) 'set SWR to recommended value
        pIO.SetRegBits(4, &H1S, 1) 'enable MDevice
        ClearFaultRegister()

        pIO.SetRegBits(4, &H8000S, 0) 'Channel select: DHV mode
        pIO.SetRegBits(0, &HE000S, 2) 'DHV: hysteresis:10, Masks: clck/write fault
        HeadSelect = mvarHeadSelect 'Restore Cached Values
        WriteCurrent = mvarWriteCurrent 'Restore Cached Values
        ' A cached gain of 0 is skipped rather than looked up in RDxRDyGainARR.
        If mvarPreampRdxRdyGain <> 0 Then PreampRdxRdyGain = mvarPreampRdxRdyGain

        ' Each self-assignment replays a cached value through its setter, rewriting registers
        ' zeroed above. FHDEN follows the heater setters, so a cached 0 clears both heater fields
        ' again; SensBias precedes SensEN because disabling clears the bias field; ReadBias runs
        ' last, so its gain formula replaces HeadSelect's.
        WFHDP = WFHDP
        RFHDP = RFHDP
        FHDEN = FHDEN
        SensBias = SensBias
        SensEN = SensEN
        ReadBias = mvarReadBias
        ' Mode 0 turns ABHV on and drives MiscIO to 0; Fault_BHV_Mode takes its mode ByRef, hence
        ' the local.
        Dim tmp As Short = 0
        Fault_BHV_Mode(tmp)
    End Sub

    ''' <summary>
    ''' Mode 0 pairs PreampABHV(True) with MiscIO(0) and mode 1 pairs PreampABHV(False) with
    ''' MiscIO(1); any other value does nothing.
    ''' </summary>
    Sub Fault_BHV_Mode(ByRef mode As Short)
        Select Case mode
            Case 0
                PreampABHV(True)
                Hdw.MiscIO(0S)
            Case 1
                PreampABHV(False)
                Hdw.MiscIO(1S)
        End Select
    End Sub

    Public Overrides Sub PreampControlEvent(ByVal EventName As String, ByRef RegValArr As Object, ByRef nothingObj As Object)
        'This event is overriden in the preamp class. The sequence of events is:
        'Calling routine-> Preamp controlevent (base class)->Call back to module level event 
        'handler for each model
        '->Preamp Control event (base class)
        'Note that all setup code is called here, just before testing starts. Registers are set based
        'on the default values for the parameters in the base class
        'This approach is essential so that parameters from a config file can be read
        'and overwrite the default values.
        'To prevent parameters from being over written, the config file should be
        'loaded after testing begins, in the controlevent overriden in the type specific module.
        MyBase.PreampControlEvent(EventName, RegValArr, nothingObj)
        Try
            'Don't let the next bit execute otherwise it'll clear the stress GUI arrays
            If EventName = "Head List" Then
                ' Rebuilds HdList from the late-bound array: one column, then one row for each
                ' index 0 to Upperbound(1), holding value(head, 0). Late-binding errors go to
                ' ExceptionHandler.
                HdList.Rows.Clear()
                HdList.Columns.Clear()
                HdList.Columns.Add("Head") 'Load an array with the heads
                Dim head As Integer
                For head = 0 To RegValArr.Upperbound(1)
                    HdList.Rows.Add(New Object() {RegValArr.value(head, 0)})
                Next
            End If
        Catch ex As System.Exception
            ExceptionHandler("PreampControlEvent", ex, ErrModID)
        End Try
    End Sub

    Public Overrides Sub PreampControlEventNET(ByVal EventName As String, ByRef RegValArr As DataTable)
        'Some default behaviours are loaded into the qstarray so that the base class can resolve.
        MyBase.PreampControlEventNET(EventName, RegValArr)
        ' The old table is emptied before HdList points to the copy, so any other holder of the
        ' old reference also sees it empty.
        If EventName = "Head List" Then
            HdList.Clear()
            HdList = RegValArr.Copy 'Shallow copy, all we need is the array of arrays. Object reference will do.
            'There is no Amux in the 5275. This should already be in the Qst array (unprogrammed).
        End If
    End Sub


    ''' <summary>
    ''' Stores the host object, fetches the hardware, shows the acknowledge form modally, checks
    ''' host version and hardware, registers the tests, then sets supplies and the gain table. A
    ''' failed check exits before any test is registered; any exception goes to ExceptionHandler.
    ''' </summary>
    Public Overrides Sub Initialize2(ByRef qsPtr As Object)
        Dim tmpPinArray As New List(Of PinArrayItem)
        Dim tmpPinArrayExcept As New List(Of PinArrayExceptItem)
        Try
            InitPinArray(tmpPinArray, tmpPinArrayExcept)
            'Below taken from initialize method. On hold. Nothing done with MyStressEvents
            qst = Nothing
            qst = qsPtr
            Dim adaptedPackages() As String
            Dim staticTests As Object = qst.StaticTests
            staticTests.colResultNames = Nothing

            Try
                Dim a As Boolean = True
                ' Errors from stress-event registration are swallowed so initialization continues.
                RegisterMyStressEvents(a)
            Catch ex As System.Exception
            End Try
            Hdw = qst.QSTHardware
            ' ShowDialog blocks until the form closes, so MyPreamp is read only afterwards; an
            ' existing open form is replaced only when frShow is set.
            If (fr Is Nothing OrElse fr.IsDisposed) Then
                fr = New AcknowledgeForm
                fr.qc = qst.QuasiParameters
                fr.sys = qst.SystemParameters
                fr.TopMost = True
                fr.ShowDialog(qst.GetMainModNew.RootForm)
                fr.MyPreamp = fr.sys.PreampChip
            Else
                If (frShow) Then
                    fr = New AcknowledgeForm
                    fr.TopMost = True
                    fr.ShowDialog(qst.GetMainModNew.RootForm)
                End If
            End If

            Try
                adaptedPackages = Split(qst.AppVersion, ".")
            Catch ex As Exception
                ' A failure to read the version becomes 0.0.0, which fails the 7.21 check below.
                adaptedPackages = {0, 0, 0}
            End Try
            If (Val(adaptedPackages(0)) * 100 + Val(adaptedPackages(1)) + Val(adaptedPackages(2)) / 10000) < 721 Then
                MsgBox("Quasi97 version 7.21.0 or later is needed.")
                Exit Sub
            End If
            If (Not Hdw.ValidateHardwareVersion(Main.HardwareVersionEnum.HVer2002USB)) Then
                MsgBox("Preamp requires QST2002 USB system to run.")
                Exit Sub
            End If

            ' Both lists are cleared first so a repeated call does not register tests twice;
            ' system-level tests go to ColSystemTestsNET and per-head tests to colHdTestsNET.
            colHdTestsNET.Clear()
            ColSystemTestsNET.Clear()
            AddTest(ColSystemTestsNET, staticTests, New IdentificationTests)
            AddTest(colHdTestsNET, staticTests, New FaultTests)
            AddTest(colHdTestsNET, staticTests, New DBHVTest)
            AddTest(colHdTestsNET, staticTests, New RFHDTest)
            AddTest(colHdTestsNET, staticTests, New SensorTests)
            AddTest(colHdTestsNET, staticTests, New WriterResistance)
            AddTest(ColSystemTestsNET, staticTests, New VCCTests)
            AddTest(ColSystemTestsNET, staticTests, New RDXRDYTests)
            AddTest(ColSystemTestsNET, staticTests, New PassiveCompTests)
            AddTest(ColSystemTestsNET, staticTests, New TempTest)
            AddTest(ColSystemTestsNET, staticTests, New MDeviceTest)

            'Initialize as usual.
            PRExt.Initialize3(qst, tmpPinArray, tmpPinArrayExcept, ColSystemTestsNET, colHdTestsNET)
            'Customised initialisation sequence
            V1Volt = 5
            V2Volt = 5
            V4Volt = -3
            Hdw.SetVoltReg(1, V1Volt) 'Out for ABHV
            Hdw.SetVoltReg(2, V2Volt) 'Overridden by the HCT but let's set it anyway for the sake of good housekeeping.
            Hdw.SetVoltReg(4, V4Volt) 'Out
            ' List order is the register code PreampRdxRdyGain writes: index 0 to 4 maps to codes
            ' 0 to 4.
            RDxRDyGainARR.Clear()
            RDxRDyGainARR.Add(5.98) 'Data = 0
            RDxRDyGainARR.Add(11.93)
            RDxRDyGainARR.Add(18.92)
            RDxRDyGainARR.Add(30)
            RDxRDyGainARR.Add(47.53)

            Hdw.MiscIO(0S) 'Force down the RWC line so that the current is set to 0
            Hdw.PrWrRdMode = 1S
            Hdw.BiasEnable = 0 'turnoff biases so disable wont shortout
            'Override these settings later on. This is just a measure to ensure the write current comes down quickly on powerdown
            SavePreampGain = Pr.PreampGain
            HdList.Columns.Clear()
            HdList.Columns.Add("Head") 'Load an array with the heads
        Catch ex As System.Exception
            ExceptionHandler("Initialize2", ex, ErrModID)
        End Try
    End Sub


    ''' <summary>
    ''' Indexes into ExternalEventNames, one per stress parameter.
    ''' </summary>
    Private Enum ExtEventNames As Integer
        eenWFHDV = 0
        eenRFHDV = 1
        eenFHDEN = 2
        eenSensEN = 3
        eenSensBias = 4
        eenRFHDP = 5
        eenWFHDP = 6
    End Enum

    ''' <summary>
    ''' Describes one externally settable stress parameter; AvailList holds the limits as text, or
    ''' the allowed values when RestrictedChoice is True.
    ''' </summary>
    Private Structure ExternalEvent
        Public EventName As String
        Public EventID As Short
        Public AvailList() As String
        Public RestrictedChoice As Boolean
        Public ModID As String
    End Structure

    ''' <summary>
    ''' Mode values RunStress receives from the stress layer.
    ''' </summary>
    Public Enum StressMode As Integer
        strStoreParams = 1
        strReStoreParams = 2
        strRunStress = 3
    End Enum
    Public Enum VorI As Integer
        Cur = 0
        Volt = 1
    End Enum

    ''' <summary>
    ''' In run mode applies StressParam to the matching property and hands back the previous value
    ''' in the same ByRef argument; the text is converted by late binding to the setter's type. In
    ''' store mode all seven event IDs are registered with the current parameter layer.
    ''' </summary>
    Public Overrides Sub RunStress(ByVal mode As Short, ByVal EventID As Short, ByRef StressParam As String)
        Dim stressLayer
        Dim tmp As String
        Select Case mode
            Case StressMode.strRunStress
                Select Case EventID
                    Case ExternalEventNames(ExtEventNames.eenWFHDV).EventID
                        tmp = Pr.WFHDV
                        ' For example "2.5" writes code 625 to register 1 and returns the earlier
                        ' cached voltage as text.
                        Pr.WFHDV = StressParam
                        StressParam = tmp
                    Case ExternalEventNames(ExtEventNames.eenRFHDV).EventID
                        tmp = Pr.RFHDV
                        Pr.RFHDV = StressParam
                        StressParam = tmp
                    Case ExternalEventNames(ExtEventNames.eenFHDEN).EventID
                        tmp = Pr.FHDEN
                        Pr.FHDEN = StressParam
                        StressParam = tmp 'This variable is used so as to propagate the command to logging
                    Case ExternalEventNames(ExtEventNames.eenSensBias).EventID
                        tmp = Pr.SensBias
                        Pr.SensBias = StressParam
                        StressParam = tmp
                    Case ExternalEventNames(ExtEventNames.eenSensEN).EventID
                        tmp = Pr.SensEN
                        Pr.SensEN = CSng(StressParam)
                        StressParam = tmp
                    Case ExternalEventNames(ExtEventNames.eenRFHDP).EventID
                        tmp = Pr.RFHDP
                        Pr.RFHDP = StressParam
                        StressParam = tmp
                    Case ExternalEventNames(ExtEventNames.eenWFHDP).EventID
                        tmp = Pr.WFHDP
                        Pr.WFHDP = StressParam
                        StressParam = tmp
                End Select
            Case StressMode.strStoreParams
                stressLayer = qst.CustomStressParameters.CurrentParamLayer()
                stressLayer.AddParam(ExternalEventNames(ExtEventNames.eenWFHDV).EventID, False)
                stressLayer.AddParam(ExternalEventNames(ExtEventNames.eenRFHDV).EventID, False)
                stressLayer.AddParam(ExternalEventNames(ExtEventNames.eenFHDEN).EventID, False)
                stressLayer.AddParam(ExternalEventNames(ExtEventNames.eenSensEN).EventID, False)
                stressLayer.AddParam(ExternalEventNames(ExtEventNames.eenSensBias).EventID, False)
                stressLayer.AddParam(ExternalEventNames(ExtEventNames.eenRFHDP).EventID, False)
                stressLayer.AddParam(ExternalEventNames(ExtEventNames.eenWFHDP).EventID, False)
            Case StressMode.strReStoreParams

                'Restore parameters when prog is restarted or when a test is completed
        End Select
    End Sub

    ''' <summary>
    ''' Each check passes 0 or any value within the property's min to max; for example "200" passes
    ''' for WFHDP but fails for WFHDV, whose maximum is 4.092.
    ''' </summary>
    Public Overrides Sub ValidateStressParam(ByVal EventID As Short, ByRef StressParam As String, ByRef isValidParam As Boolean)
        Select Case EventID
            Case ExternalEventNames(ExtEventNames.eenWFHDV).EventID
                ' 0 is always accepted, even for SensBias, whose setter then clamps it to 40. Text
                ' that is not numeric is rejected. The FHDEN and SensEN IDs match no case, so
                ' isValidParam keeps its incoming value.
                isValidParam = IsNumeric(StressParam) And ((Val(StressParam) = 0) Or (Val(StressParam) >= FHDVMin And Val(StressParam) <= FHDVMax))
            Case ExternalEventNames(ExtEventNames.eenRFHDV).EventID
                isValidParam = IsNumeric(StressParam) And ((Val(StressParam) = 0) Or (Val(StressParam) >= FHDVMin And Val(StressParam) <= FHDVMax))
            Case ExternalEventNames(ExtEventNames.eenSensBias).EventID
                isValidParam = IsNumeric(StressParam) And ((Val(StressParam) = 0) Or (Val(StressParam) >= SensBiasMin And Val(StressParam) <= SensBiasMax))
            Case ExternalEventNames(ExtEventNames.eenRFHDP).EventID
                isValidParam = IsNumeric(StressParam) And ((Val(StressParam) = 0) Or (Val(StressParam) >= FHDPMin And Val(StressParam) <= FHDPMax))
            Case ExternalEventNames(ExtEventNames.eenWFHDP).EventID
                isValidParam = IsNumeric(StressParam) And ((Val(StressParam) = 0) Or (Val(StressParam) >= FHDPMin And Val(StressParam) <= FHDPMax))
        End Select
    End Sub

    ''' <summary>
    ''' Attempts to restore a relay to its pre-cycle state, and disable DTAbort after power cycle ends.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub StartStopDeviceTerminateCleanup(ByRef state As Boolean)
        ' Only while PowerUp's daughter-card check has failed: a requested start is turned back by
        ' resetting state and clearing QuasiParameters.Start, so testing does not begin.
        If (state And Not daughterCardCheckFlag) Then
            state = False ' Because executing this function already accomplishes what we want the logic to trigger on.
            qst.QuasiParameters.Start = False
        End If
    End Sub


End Class

' Wraps a pluggable preamp driver object (PreampDll) for the HSA tester, passing gains, bias,
' write current, head selection and register access through to it. Most writes are gated on a
' driver being present, on AutoDetectWatch being empty and on the feature bits in FuncBits. The
' constructor installs a built-in dummy driver, and RestoreParameters later swaps in the driver
' named by a database record, then loads gains and AC bias limits and registers the AC bias
' stresses. The CustomEvts handlers process the two AC bias stresses here and forward any event ID
' recorded by RegisterStressParameter to the driver.
Option Strict Off
Option Explicit On
Imports System.Collections.Generic
Imports System.Linq
Imports Q97Shared

Partial Public Class clsPreampHSA
    Inherits clsPreampControl
    ''' <summary>
    ''' The preamp feature bits this class checks.
    ''' </summary>
    Public Enum FuncBits As Long
        ''' <summary>
        ''' Maps the shared PreampFBits values so CheckFeatureBit calls in this class can name them
        ''' locally; AC bias members do nothing unless this bit is set.
        ''' </summary>
        HSAACBiasControl = PreampFBits.ACBIASCAPABLE
        ''' <summary>
        ''' Read by HSABoardSoftwareControl to report whether the board accepts software control.
        ''' </summary>
        BoardControl = PreampFBits.HSABOARDSOFTCONTROL
    End Enum
#Region "Events"



    ''' <summary>
    ''' Carries the gain the caller asked for, not the snapped gain, plus the formula string current
    ''' at the time of raising.
    ''' </summary>
    Public Event PreampRdxRdyGainChanged(ByVal newG As Single, ByVal gFormula As String)
    ''' <summary>
    ''' Holds the last requested gain before it was snapped to the nearest GainList entry, so the
    ''' caller's target survives the rounding.
    ''' </summary>
    Friend LastPreampRdxRdyGainTarget As Single
#End Region

    ''' <summary>
    ''' Module tag passed to modMain.ExceptionHandler so logged errors can be traced to this class.
    ''' </summary>
    Private errmodid As String = "clsHSAPreamp"


#Region "Properties using Interface Object"

#Region "Bias Stresses"
    ''' <summary>
    ''' Event ID returned when "nBHV Test Bias" is registered, or -1 when it is not; RunStress and
    ''' ValidateStressParam match incoming IDs against it.
    ''' </summary>
    Private ACBiasChangeStressID As Int16
    ''' <summary>
    ''' Event ID of the "nBHV Bias Mode" switch stress, or -1 when AC bias control is unavailable.
    ''' </summary>
    Private ACBiasPreampABHVStressID As Int16
#End Region

#End Region

#Region "Properties"

    '=======================================================================================
    Private colDLLCustomStress As New List(Of CustStressItem)
    ''' <summary>
    ''' Set True by the constructor; nothing in this class changes it afterwards.
    ''' </summary>
    Public RegStressAvailable As Boolean '=True
    ''' <summary>
    ''' Declared WithEvents so handlers can be attached to the custom stress object's events.
    ''' </summary>
    Private WithEvents CustomStressEvents As clsCustomStress
    '=======================================================================================

    Private _PreampGain As Single
    Private _RdxRdyGain As Single
    Private _PreampWriteMode As String = ""
    Public DLLVersion As String = ""
    Private _ABufGain As Single
    Private _HSABoardConfiguration As String

    Public ReadOnly Property HSABoardSoftwareControl() As Boolean
        Get
            Return CheckFeatureBit(FuncBits.BoardControl)
        End Get
    End Property
    Public Overridable Property ABufGain() As Single
        Get
            ' Plain field-backed value set from the AbufGain column in RestoreParameters; it is
            ' not sent to the driver here.
            ABufGain = _ABufGain
        End Get
        Set(value As Single)
            _ABufGain = value
        End Set
    End Property

    ''' <summary>
    ''' Latched True the first time the driver lacks MeasureReadBias, so later calls skip the
    ''' late-bound attempt and its exception cost.
    ''' </summary>
    Private MeasureReadBiasMissing As Boolean = False

#Region "HSA Board AC Bias Voltage/Current Control"
    Public Enum ACBIASMODE As Byte
        ''' <summary>
        ''' bmSystem and bmCustom both route SetACBiasVars and GetACBiasVars to the read bias
        ''' limits; only the two AC modes select separate limit sets.
        ''' </summary>
        bmSystem = 0  'the system param file / TestMgr
        bmCustom = 1  'the PAD mma file
        bmACcurrent = 2
        bmACVoltage = 3
    End Enum

    Public Sub SetACBiasVars(ByRef BiasMin As Double,
                             ByRef BiasMax As Double,
                             ByRef BiasRes As Double,
                             Optional ByVal Designation As ACBIASMODE = ACBIASMODE.bmSystem)

        ' Writes are ignored while auto-detection is running or the preamp lacks AC bias
        ' capability, so the ByRef arguments are never changed here.
        If Not CheckFeatureBit(FuncBits.HSAACBiasControl) Or AutoDetectWatch <> "" Then Exit Sub

        ' Each mode writes its own triple of driver limits; bmSystem, bmCustom and any other value
        ' fall through to the read bias limits.
        If Designation = ACBIASMODE.bmACVoltage Then
            PreampDll.ACVBiasMin = BiasMin
            PreampDll.ACVBiasMax = BiasMax
            PreampDll.ACVBiasRes = BiasRes
        ElseIf Designation = ACBIASMODE.bmACcurrent Then
            PreampDll.ACIBiasMin = BiasMin
            PreampDll.ACIBiasMax = BiasMax
            PreampDll.ACIBiasRes = BiasRes
        Else
            PreampDll.ReadBiasMin = BiasMin
            PreampDll.ReadBiasMax = BiasMax
            PreampDll.ReadBiasRes = BiasRes
        End If
    End Sub

    Public Sub GetACBiasVars(ByRef BiasMin As Double,
                             ByRef BiasMax As Double,
                             ByRef BiasRes As Object,
                             Optional ByVal Designation As ACBIASMODE = ACBIASMODE.bmSystem)
        ' Unlike the setter, this ignores AutoDetectWatch; when the feature bit is absent the
        ' caller's variables keep whatever they held.
        If Not CheckFeatureBit(FuncBits.HSAACBiasControl) Then Exit Sub

        If Designation = ACBIASMODE.bmACcurrent Then
            BiasMin = PreampDll.ACIBiasMin
            BiasMax = PreampDll.ACIBiasMax
            BiasRes = PreampDll.ACIBiasRes

        ElseIf Designation = ACBIASMODE.bmACVoltage Then
            BiasMin = PreampDll.ACVBiasMin
            BiasMax = PreampDll.ACVBiasMax
            BiasRes = PreampDll.ACVBiasRes
        Else
            BiasMin = PreampDll.ReadBiasMin
            BiasMax = PreampDll.ReadBiasMax
            BiasRes = PreampDll.ReadBiasRes
        End If
    End Sub

    Public Property HSABoardConfiguration() As String
        Get
            HSABoardConfiguration = _HSABoardConfiguration
        End Get
        Set(value As String)
            _HSABoardConfiguration = value
        End Set
    End Property
    Public Property ACTestBias() As Double
        Get
            ' Returns the Double default 0 when the preamp has no AC bias control.
            If Not CheckFeatureBit(FuncBits.HSAACBiasControl) Then Exit Property
            ACTestBias = PreampDll.ACTestBias
        End Get
        Set(value As Double)
            Try
                ' The setter is a no-op during auto-detection or without the feature bit; driver
                ' errors are logged, not rethrown.
                If Not CheckFeatureBit(FuncBits.HSAACBiasControl) Or AutoDetectWatch <> "" Then Exit Property
                PreampDll.ACTestBias = value
            Catch ex As Exception
                modMain.ExceptionHandler("Unable To Set AC TestBias", ex, errmodid)
            End Try
        End Set
    End Property

    Private _ACBiasMode As ACBIASMODE
    Public Property ACTestBiasMode As ACBIASMODE
        Get
            ACTestBiasMode = _ACBiasMode
        End Get
        Set(value As ACBIASMODE)
            Try
                ' Mode changes are refused during auto-detection, so the stored mode and
                ' registered stresses stay as they were.
                If AutoDetectWatch <> "" Then Exit Property
                _ACBiasMode = value
                ' Re-registers or unregisters the nBHV stresses to match the new mode, then pushes
                ' the system-file AC test bias to the driver through the ACTestBias setter.
                EnableAlternativeBiasStress()
                ACTestBias = modMain.SysParams.ACTestBias

            Catch ex As Exception
                modMain.ExceptionHandler("Unable To Set AC TestBiasMode", ex, errmodid)
            End Try
        End Set
    End Property

    Public Overrides Sub SetSoftwareBECtrl(Optional ByRef data As Short = -1S)
        ' The base class applies the value first, then the driver receives the same value; the
        ' default -1 is passed through unchanged.
        MyBase.SetSoftwareBECtrl(data)
        If PreampDll IsNot Nothing Then PreampDll.SetSoftwareBECtrl(data)

    End Sub


    <Obsolete>
    Public Property ABHVOffset As Single
        Get
            ' Pure pass-through to the shared HSAUtils value; this class keeps no copy.
            Return HSAUtils.ABHVOffset
        End Get
        Set(value As Single)
            HSAUtils.ABHVOffset = value
        End Set
    End Property

    <Obsolete>
    Public Property ABHVOffsetFromChannel As Boolean
        Get
            Return HSAUtils.ABHVOffsetFromChannel
        End Get
        Set(value As Boolean)
            HSAUtils.ABHVOffsetFromChannel = value
        End Set
    End Property
#End Region

    Public ReadOnly Property PreampDLLName() As String
        Get
            ' Returns the field filled when the driver is chosen; it is not read from the driver
            ' itself.
            PreampDLLName = _PreampdllName
        End Get
    End Property


    Public Property BiasSenseGain As Double
        Get
            ' Any driver error, including a missing driver, reads back as 0.
            Try
                BiasSenseGain = PreampDll.BiasSenseGain
            Catch ex As Exception
                BiasSenseGain = 0
            End Try
        End Get
        Set(ByVal value As Double)
            Try
                ' Zero is never written, so a null or zero database value leaves the driver's
                ' existing gain in place; driver errors are swallowed.
                If value <> 0 Then PreampDll.BiasSenseGain = value
            Catch ex As Exception
            End Try
        End Set
    End Property


    Public Overrides Property WriteCurrent As Double
        Get
            ' Reports 0 both when there is no driver and while auto-detection runs, so callers
            ' cannot tell these cases from a real zero.
            If PreampDll Is Nothing Or AutoDetectWatch <> "" Then
                WriteCurrent = 0
            Else
                WriteCurrent = PreampDll.WriteCurrent
            End If
        End Get
        Set(ByVal value As Double)
            If PreampDll Is Nothing Or AutoDetectWatch <> "" Then Exit Property

            PreampDll.WriteCurrent = value
            ' Notifies listeners only after the driver accepted the value; a skipped write raises
            ' no event.
            RaisePreampEvent(WriteCurrentStr)
        End Set
    End Property

    Public Overrides Property DataBitMask() As Integer
        Get
            ' Without a driver the mask reads as 0 and writes are dropped.
            If PreampDll Is Nothing Then
                DataBitMask = 0
            Else
                DataBitMask = PreampDll.DataBitMask
            End If
        End Get
        Set(ByVal value As Integer)
            If PreampDll Is Nothing Then Exit Property

            PreampDll.DataBitMask = value

        End Set
    End Property


    Public Property PreampGain() As Double
        Get
            ' Both accessors treat a missing driver as gain 0 and ignore writes.
            If PreampDll Is Nothing Then
                PreampGain = 0
            Else
                PreampGain = PreampDll.PreampGain
            End If
        End Get
        Set(ByVal value As Double)
            If PreampDll Is Nothing Then Exit Property

            PreampDll.PreampGain = value
        End Set
    End Property


    Public Property PreampRdxRdyGain() As Single
        Get
            ' Returns the snapped gain last applied, not the requested value kept in
            ' LastPreampRdxRdyGainTarget.
            PreampRdxRdyGain = _RdxRdyGain
        End Get
        Set(value As Single)

            Dim GIdx As Integer = -1

            ' A zero request, a missing driver or an active auto-detect leaves the gain unchanged
            ' and raises no event.
            If PreampDll Is Nothing Or AutoDetectWatch <> "" Or value = 0 Then Exit Property
            ' GainList must hold at least one entry, and GainFormulaList must line up with it
            ' index by index, because the nearest index is used for both.
            If TConfig.Feat.PreampSelectable Then
                Dim i As Integer
                Dim MIDX As Integer = 0
                For i = 0 To GainList.Count - 1
                    ' Finds the closest supported gain; the strict "<" keeps the earlier entry on
                    ' ties. Example: GainList {50, 100, 200} and value 120 give distances 70, 20,
                    ' 80, so index 1 and gain 100 are chosen.
                    If Math.Abs(GainList(i) - value) < Math.Abs(GainList(MIDX) - value) Then MIDX = i
                Next i
                GIdx = MIDX
                LastPreampRdxRdyGainTarget = value

                _RdxRdyGain = GainList(GIdx)
                PreampDll.PreampRdxRdyGain = _RdxRdyGain
                HSAPreampGainFormula = GainFormulaList(GIdx)
            End If
            ' Raised even when the preamp is not selectable; in that case neither the gain nor
            ' HSAPreampGainFormula has changed.
            RaiseEvent PreampRdxRdyGainChanged(value, HSAPreampGainFormula)
        End Set
    End Property


    Public Overrides Property ReadBiasRes() As Double
        Get
            If PreampDll Is Nothing Then
                ReadBiasRes = 0
            Else
                ReadBiasRes = PreampDll.ReadBiasRes
            End If
        End Get

        Set(ByVal value As Double)
            ' Without a driver the resolution reads as 0 and writes are ignored.
            If PreampDll Is Nothing Then Exit Property

            PreampDll.ReadBiasRes = value
        End Set
    End Property

    ''' <summary>
    ''' These limit and identity accessors call the driver directly with no presence or auto-detect
    ''' check, relying on the constructor's dummy driver.
    ''' </summary>
    Public Overrides Property WriteCurrentRes() As Double
        Get
            WriteCurrentRes = PreampDll.WriteCurrentRes
        End Get
        Set(ByVal value As Double)
            PreampDll.WriteCurrentRes = value
        End Set
    End Property

    Public Overrides Property NumberOfHeads() As Short
        Get
            NumberOfHeads = PreampDll.NumberOfHeads
        End Get
        Set(ByVal value As Short)
            PreampDll.NumberOfHeads = value
        End Set
    End Property


    Public Overrides Property ReadBiasMin() As Double
        Get
            ReadBiasMin = PreampDll.ReadBiasMin
        End Get
        Set(ByVal value As Double)
            PreampDll.ReadBiasMin = value
        End Set
    End Property


    Public Overrides Property ReadBiasMax() As Double
        Get
            ReadBiasMax = PreampDll.ReadBiasMax
        End Get
        Set(ByVal value As Double)
            PreampDll.ReadBiasMax = value
        End Set
    End Property


    Public Overrides Property WriteCurrentMin() As Double
        Get
            WriteCurrentMin = PreampDll.WriteCurrentMin
        End Get
        Set(ByVal value As Double)
            PreampDll.WriteCurrentMin = value
        End Set
    End Property


    Public Overrides Property WriteCurrentMax() As Double
        Get
            WriteCurrentMax = PreampDll.WriteCurrentMax
        End Get
        Set(ByVal value As Double)
            PreampDll.WriteCurrentMax = value
        End Set
    End Property

    Public Overrides Property HeadSelect() As Short
        Get
            ' During auto-detection the getter returns 0 and the setter does nothing, so no head
            ' switch event is raised.
            If AutoDetectWatch <> "" Then Exit Property
            HeadSelect = PreampDll.HeadSelect
        End Get
        Set(ByVal value As Short)
            If AutoDetectWatch <> "" Then Exit Property
            PreampDll.HeadSelect = value
            ' Listeners are told after the driver switched heads, so they can read the new
            ' selection.
            RaisePreampEvent(HeadSelectStr)
        End Set
    End Property

    Public Overrides Property iD() As String
        Get
            iD = PreampDll.ID
        End Get
        Set(ByVal value As String)
            PreampDll.ID = value
        End Set
    End Property


    Public Overrides Property ReadBias() As Double
        Get
            If PreampDll Is Nothing Or AutoDetectWatch <> "" Then
                ReadBias = 0
            Else
                ReadBias = PreampDll.ReadBias
            End If
        End Get
        Set(ByVal value As Double)
            If PreampDll Is Nothing Or AutoDetectWatch <> "" Then Exit Property

            ' Requests below ReadBiasMin are raised to the minimum. Example: with limits 2 to 6, a
            ' request of 1 becomes 2 and is written, while 7 is not written.
            If value < ReadBiasMin Then value = ReadBiasMin
            If value <= ReadBiasMax Then
                PreampDll.ReadBias = value
                ' In system mode with AC bias capability, the AC test bias follows the DC read
                ' bias, so the two stay equal.
                If ACTestBiasMode = ACBIASMODE.bmSystem And CheckFeatureBit(FuncBits.HSAACBiasControl) Then
                    PreampDll.ACTestBias = value
                End If
            End If
            ' Raised even when the value was above ReadBiasMax and so not written.
            RaisePreampEvent(BiasCurrentStr)
        End Set
    End Property

#End Region

    Public Sub RaisePreampSelectEvent(ByVal doSelect As Boolean, ByRef handled As Boolean)
        ' A one-row table carries the request to the driver and the driver's answer back: column 0
        ' holds doSelect and column 1 the handled flag.
        Dim localXarray As New clsXarrayShell
        Dim eventName As String = "SelectThisTesterConfig".ToUpper

        If PreampDll Is Nothing Then Exit Sub

        ' Sized so that row 0 has columns 0 and 1, matching the two cells written below.
        localXarray.xReDim(0, 0, 0, 1)
        localXarray.Table.Rows(0)(0) = doSelect
        localXarray.Table.Rows(0)(1) = False

        ' .NET drivers receive the table directly; other drivers receive a converted xarray, which
        ' is copied back so the handled flag can be read the same way.
        If NETPreamp Then
            PreampDll.PreampControlEventNET(eventName, localXarray.Table)
        Else
            Dim xarr As Object = GStrFunc.NewXarrayDB
            localXarray.GetXar(xarr)
            PreampDll.PreampControlEvent(eventName, xarr, Nothing)
            localXarray.SetFromXar(xarr)
            xarr = Nothing

        End If
        ' Reads back the flag the driver may have set; if the driver left it alone, handled is
        ' False.
        handled = CBool(localXarray.Table.Rows(0)(1))
    End Sub

    Friend Function SelectDefaultChannel(DefChannel As MeasChannel) As MeasChannel
        'optional function, so if the DLL is old the Preamp control can still run locally
        Try
            If PreampDll Is Nothing Then
                ' With no driver loaded, the buffer board's RD channel is used.
                SelectDefaultChannel = HSABuffBrd.RDChan
            Else
                SelectDefaultChannel = PreampDll.SelectDefaultChannel
            End If
        Catch ex As Exception
            ' When the driver call throws, the driver is powered up and the caller's default
            ' channel is returned instead.
            PreampDll.PowerUp()     'need this Because this is RUNS the Initialize and for backwards compatibility it is not called in newer DLLs
            SelectDefaultChannel = DefChannel
        End Try
    End Function


    '--------------------------------------------------------------------------------------

    <Obsolete> Public Sub PopulatePreampAutoDetectXarr()
    End Sub

    <Obsolete> Friend Sub GetCompatiblePreampsList(ByRef vi As ArrayList)
    End Sub


    Public Sub New()
        ' Starts with auto-detection off and a dummy driver, so property reads and writes work
        ' before any real driver is restored.
        AutoDetectWatch = ""
        RegStressAvailable = True
        _PreampWriteMode = "High Power Write"
        PreampDll = New clsDummyPreamp
        NETPreamp = True
        colDLLCustomStress.Clear()
        GainList.Clear()
    End Sub

    Public Overrides Sub PowerUp()
        If PreampDll Is Nothing Or AutoDetectWatch <> "" Then Exit Sub

        ' Order matters: the driver powers up first, listeners are notified, then the stored gain,
        ' back-end control and ABHV state are applied to the now live driver.
        PreampDll.PowerUp()     'need this Because this is RUNS the Initialize and for backwards compatibility it is not called in newer DLLs

        RaisePreampEvent(PowerUpStr)
        RaisePreampEvent(HeadListStr)

        If HSAUtils.DBPtr IsNot Nothing Then
            ' Re-applies the last snapped gain, since the driver may come up with its own default.
            If PreampDll IsNot Nothing Then PreampDll.PreampRdxRdyGain = _RdxRdyGain
        End If

        SetSoftwareBECtrl()

        ' Powers up with ABHV turned on.
        CurHdw.PreampABHV(True)

    End Sub

    Public Overrides Sub PowerDown()
        If PreampDll Is Nothing Or AutoDetectWatch <> "" Then Exit Sub

        PreampDll.PowerDown()
        RaisePreampEvent(PowerDownStr)
    End Sub

    ''' <summary>
    ''' does not instruct the preamp to set its ReadBias at the DLL level. - This is for measurement ones.
    ''' </summary>
    ''' <returns>read bias in Volt</returns>
    ''' <remarks></remarks>
    Public Function MeasureReadBias() As Double

        ' Returns the Double default 0 when there is no driver or auto-detection runs.
        If PreampDll Is Nothing Or AutoDetectWatch <> "" Then Exit Function

        If MeasureReadBiasMissing Then GoTo OLDREADBIAS
        Try
            ' Late-bound call; drivers without this member throw MissingMemberException, which
            ' triggers the fallback.
            MeasureReadBias = PreampDll.MeasureReadBias
        Catch ex As MissingMemberException
            MeasureReadBiasMissing = True
            GoTo OLDREADBIAS
        End Try
        Exit Function

OLDREADBIAS:
        ' Fallback for drivers without MeasureReadBias: returns the driver's set-point ReadBias
        ' instead of a measurement.
        MeasureReadBias = PreampDll.ReadBias
    End Function

    Private Sub EnableAlternativeBiasStress(Optional ByRef doregister As Boolean = True)
        'always called after a System Select and ONCE only during InitializeEnvironment

        Dim Availist(1) As String
        Dim t1, t2 As Double

        ' Stresses are registered only when doregister is True and the tester config reports AC
        ' bias capability; otherwise both are removed and their IDs reset to -1.
        If doregister And TConfig.ACBiasControlsCapable Then
            '================ Read/Write    ====================
            'use the ACTestBias variable to decide

            Dim unusedBias As Double = 0

            Dim unusedRes As Object = 0
            ' Only the AC current minimum (t1) and AC voltage maximum (t2) are kept; the other
            ' outputs go into throwaway variables.
            GetACBiasVars(t1, unusedBias, unusedRes, ACBIASMODE.bmACcurrent)

            unusedBias = 0
            unusedRes = 0
            GetACBiasVars(unusedBias, t2, unusedRes, ACBIASMODE.bmACVoltage)

            ' The enum is tested as a number, so any mode other than bmSystem (0) registers the
            ' test bias stress with the two endpoints t1 and t2 as its only choices.
            If _ACBiasMode Then
                Availist(0) = CStr(t1)
                Availist(1) = CStr(t2)

                'this is meant to be an nBHV bias, restrict the choice
                ACBiasChangeStressID = CustomStress.RegisterStressParameter("Preamp", "nBHV Test Bias",
                                    Availist, True, False)
            Else
                ACBiasChangeStressID = -1
                CustomStress.UnregisterStressParameter("Preamp", "nBHV Test Bias")
            End If
            ' The bias mode stress is a two-state switch with choices "0" and "1", registered in
            ' every AC-capable mode.
            Availist(0) = "0" : Availist(1) = "1"
            'this is meant to be a switch only, restrict the choice
            ACBiasPreampABHVStressID = CustomStress.RegisterStressParameter("Preamp", "nBHV Bias Mode",
                                Availist, True, True)
        Else
            ACBiasPreampABHVStressID = -1           '   ===== NEED this if use transient param to derive variability
            ACBiasChangeStressID = -1           '   ===== NEED this if use transient param to derive variability
            CustomStress.UnregisterStressParameter("Preamp", "nBHV Test Bias")
            CustomStress.UnregisterStressParameter("Preamp", "nBHV Bias Mode")
        End If
    End Sub

    Public Function RegisterStressParameter(ByRef ModuleName As String,
                                          ByRef EventName As String,
                                          ByRef Availlist() As String,
                                 Optional ByRef ImEventProcessor As Boolean = True,
                                 Optional ByRef RestrictedChoice As Boolean = False) As Int16
        Dim hp As Int16

        ' Registration itself happens in CustomStress; the returned ID is what the stress handlers
        ' later match on.
        hp = CustomStress.RegisterStressParameter(ModuleName, EventName, Availlist, ImEventProcessor, RestrictedChoice)

        'just keep a local copy of whatever is registered with the event

        If colDLLCustomStress.FindIndex(Function(o) CDbl(o.Eventid) = hp) < 0 Then
            ' Records each ID once, so RunStress and ValidateStressParam know which IDs belong to
            ' the driver; the ID is stored as a string and compared after CDbl.
            colDLLCustomStress.Add(New CustStressItem With {.Eventid = hp, .EventName = EventName, .ModuleName = ModuleName})
        End If
        RegisterStressParameter = hp
    End Function
    Private Sub UnregisterStressParameters()
        Dim i As Int16
        ' Removes every stress this class recorded, then forgets them, so later events are no
        ' longer forwarded to the driver.
        For i = 0 To colDLLCustomStress.Count - 1
            CustomStress.UnregisterStressParameter(colDLLCustomStress(i).ModuleName, colDLLCustomStress(i).EventName)
        Next
        colDLLCustomStress.Clear()
    End Sub

    Private Class CustStressItem
        ''' <summary>
        ''' Event ID kept as text and converted with CDbl when compared.
        ''' </summary>
        Public Eventid As String = ""
        Public ModuleName As String = ""
        Public EventName As String = ""
    End Class


    Public Overrides Sub SetRegister(ByVal addr As Short, ByVal v As Short)
        ' Register access goes through InterfaceObj, not through the preamp driver.
        InterfaceObj.SetRegister(addr, v)
    End Sub

    Public Overrides Function GetRegister(ByVal addr As Short) As Short
        GetRegister = InterfaceObj.GetRegister(addr)
    End Function

    Public Overloads Overrides Sub RestoreParameters(preampid As String, rsPreampChips As Data.OleDb.OleDbDataReader)

        ' The driver is chosen from the PreampDLL column with ".Preamp" appended, before the base
        ' class restores, so later steps talk to the new driver.
        SetPreampDLL(rsPreampChips("PreampDLL").ToString & ".Preamp")

        MyBase.RestoreParameters(preampid, rsPreampChips)

        PreampGain = rsPreampChips("PreampGain")
        BiasSenseGain = rsPreampChips("BiasSenseGain")
        ' Optional columns are applied only when not null, keeping the previous value otherwise.
        If Not IsDBNull(rsPreampChips("AbufGain")) Then ABufGain = CSng(rsPreampChips("AbufGain"))
        If Not IsDBNull(rsPreampChips("HSABoardConfig")) Then HSABoardConfiguration = rsPreampChips("HSABoardConfig")

        Dim B1, B2, B3 As Double

        ' The AC voltage limits are read as min, max, res; the current limits reuse the variables
        ' in reverse order, and the argument order keeps them min, max, res.
        If CheckFeatureBit(FuncBits.HSAACBiasControl) Then
            B1 = CDbl(rsPreampChips("ACVBiasMin"))
            B2 = CDbl(rsPreampChips("ACVBiasMax"))
            B3 = CDbl(rsPreampChips("ACVBiasRes"))
            SetACBiasVars(B1, B2, B3, ACBIASMODE.bmACVoltage)
            B3 = CDbl(rsPreampChips("ACIBiasMin"))
            B2 = CDbl(rsPreampChips("ACIBiasMax"))
            B1 = CDbl(rsPreampChips("ACIBiasRes"))
            SetACBiasVars(B3, B2, B1, ACBIASMODE.bmACcurrent)
            ' Called after both limit sets are stored, so the stress choices use the restored
            ' limits.
            EnableAlternativeBiasStress()
        End If
    End Sub


    Private Sub CustomEvts_RestoreParameters() Handles CustomEvts.RestoreParameters
        ' Re-registers the AC bias stresses whenever the custom stress layer restores its
        ' parameters.
        If CheckFeatureBit(FuncBits.HSAACBiasControl) Then EnableAlternativeBiasStress()
    End Sub

    Private Sub CustomEvts_RunStress(ByVal mode As Short, ByVal EventID As Short, ByRef StressParam As String) Handles CustomEvts.RunStress


        Try

            ' Mode 1 registers parameters, mode 2 executes stresses, mode 3 applies one parameter;
            ' other modes do nothing.
            Select Case mode
                Case 2  'ExecuteStress
                    ' A nonzero count counts as True, so the driver is called only if it
                    ' registered at least one stress.
                    If colDLLCustomStress.Count Then PreampDll.RunStress(mode, EventID, StressParam)
                Case 1  'RegisterParameter
                    If CheckFeatureBit(FuncBits.HSAACBiasControl) Then
                        CustomEvts.CurrentParamLayer.AddParam(ACBiasChangeStressID, False) 'Needs to be seen but not touched
                        CustomEvts.CurrentParamLayer.AddParam(ACBiasPreampABHVStressID, False) 'Needs to be seen but not touched
                    End If
                    If colDLLCustomStress.Count Then PreampDll.RunStress(mode, EventID, StressParam)
                Case 3  'SelectParameter To Stress
                    Select Case EventID
                        Case ACBiasChangeStressID
                            ' Swaps values: the new bias is applied and StressParam returns the
                            ' previous bias so the caller can restore it later.
                            Dim t As String = ACTestBias
                            ACTestBias = CDbl(StressParam)
                            StressParam = t
                        Case ACBiasPreampABHVStressID
                            Dim t As String = UTILS.CLogic(Not _PreampABHVRetainingVar)
                            ' A parameter of 0 turns ABHV on and any other value turns it off; the
                            ' previous state is returned through StressParam.
                            CurHdw.PreampABHV(myCDbl(StressParam) = 0)  'coerce it all True or False
                            StressParam = t
                        Case Else
                            ' IDs not owned here are forwarded only if the driver registered them.
                            If colDLLCustomStress.FindIndex(Function(o) CDbl(o.Eventid) = EventID) >= 0 Then PreampDll.RunStress(mode, EventID, StressParam)
                    End Select
            End Select
            Exit Sub
        Catch ex As Exception
            modMain.ExceptionHandler("CustomEvts_RunStress ", ex, errmodid)
        End Try

    End Sub

    Private Sub CustomEvts_ValidateStressParam(ByVal EventID As Short, ByRef StressParam As String, ByRef IsValidParam As Boolean) Handles CustomEvts.ValidateStressParam

        Dim t1, t2 As Double

        Try

            ' Example for the test bias: with AC current limits 0 to 5 and voltage limits 10 to
            ' 50, an input of 3 is valid, 7 becomes "10", 60 becomes "50", and -1 becomes "0",
            ' each clamped value marked invalid.
            Select Case EventID
                Case ACBiasChangeStressID
                    GetACBiasVars(t1, t2, 0, ACBIASMODE.bmACcurrent)
                    If CDbl(StressParam) < t1 Then
                        StressParam = CStr(t1)
                        IsValidParam = False
                    ElseIf CDbl(StressParam) > t2 Then
                        GetACBiasVars(t1, t2, 0, ACBIASMODE.bmACVoltage)

                        If CDbl(StressParam) < t1 Then
                            StressParam = CStr(t1)
                            IsValidParam = False
                        ElseIf CDbl(StressParam) > t2 Then
                            StressParam = CStr(t2)
                            IsValidParam = False
                        Else
                            IsValidParam = True
                        End If
                    Else
                        IsValidParam = True
                    End If

                Case ACBiasPreampABHVStressID
                    ' Only 0 or 1 are accepted; anything else is replaced by "1" and marked
                    ' invalid.
                    If modMain.myCDbl(StressParam) = 0 Or modMain.myCDbl(StressParam) = 1 Then
                        IsValidParam = True
                    Else
                        StressParam = CStr(1)
                        IsValidParam = False 'this removes it from the QUEUE
                    End If
                Case Else
                    If colDLLCustomStress.FindIndex(Function(o) CDbl(o.Eventid) = EventID) >= 0 Then
                        PreampDll.ValidateStressParam(EventID, StressParam, IsValidParam)
                    End If
            End Select
            ' Any exception is swallowed, leaving IsValidParam as the caller passed it.
            Exit Sub

        Catch
        End Try

    End Sub


#Region "obsolete properties and methods"
    <Obsolete> Public Property PreampWriteMode() As String
        Set(ByVal Value As String)
            _PreampWriteMode = Value
            ' Raises an event whose name is the write mode string itself.
            RaisePreampEvent(_PreampWriteMode)
        End Set
        Get
            Return _PreampWriteMode
        End Get
    End Property
    <Obsolete("use FeatureVectorL")> Public Property FeatureVector As Double
        Get
            Return FeatureVectorL
        End Get
        Set(value As Double)
            ' CLng rounds to the nearest whole number, with halves going to the even one, so 2.5
            ' is stored as 2.
            FeatureVectorL = CLng(value)
        End Set
    End Property
#End Region

    Private Class clsDummyPreamp
        Inherits PreampBaseNET.clsPreampBase

        Private _HeadSelect As Short
        Private _PreampRdxRdyGain As Single
        Private _ReadBias As Double
        Private _WriteCurrent As Double

        Public Overrides Property HeadSelect() As Short
            Get
                Return _HeadSelect
            End Get
            Set(ByVal value As Short)
                _HeadSelect = value
            End Set
        End Property

        Public Overrides Property PreampRdxRdyGain() As Single
            Get
                Return _PreampRdxRdyGain
            End Get
            Set(ByVal value As Single)
                _PreampRdxRdyGain = value
            End Set
        End Property

        Public Overrides Property ReadBias() As Double
            Get
                Return _ReadBias
            End Get
            Set(ByVal value As Double)
                _ReadBias = value
            End Set
        End Property

        Public Overrides Property WriteCurrent() As Double
            Get
                Return _WriteCurrent
            End Get
            Set(ByVal value As Double)
                _WriteCurrent = value
            End Set
        End Property

        Public Overrides Sub Initialize2(ByRef qsPtr As Object)
        End Sub

        Public Overrides Sub PowerDown()
        End Sub

        Public Overrides Sub PowerUp()
        End Sub

        Public Overrides Sub PreampABHV(ByVal mode As Boolean)
        End Sub

        Public Overrides Sub RunStress(ByVal mode As Short, ByVal EventID As Short, ByRef StressParam As String)
        End Sub

        Public Overrides Sub SetSoftwareBECtrl(ByVal data As Short)
        End Sub

        ''' <summary>
        ''' Leaves StressParam and isValidParam unchanged.
        ''' </summary>
        Public Overrides Sub ValidateStressParam(ByVal EventID As Short, ByRef StressParam As String, ByRef isValidParam As Boolean)
        End Sub
    End Class

End Class

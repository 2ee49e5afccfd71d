Imports PreampBaseNET
Imports Quasi97

''' <summary>
''' The chip driver, on the pattern of its sibling PRPA5170 whose registers it shares: each setting is
''' cached in a member field and written to its register field through pIO; PowerUp clears the
''' registers and replays the cache.
''' </summary>
Public Class Preamp
    Inherits PreampBaseNET.clsPreampBase
    ''' <summary>
    ''' Passed to ExceptionHandler as the error source when Initialize2 fails.
    ''' </summary>
    Const ErrModID As String = "Preamp: "

    ''' <summary>
    ''' Each value indexes a slot of ExternalEventNames. New fills each slot's name, limits and
    ''' restriction from its table. RunStress picks a setter by matching an incoming event ID
    ''' against the eventID kept in each slot.
    ''' </summary>
    Private Enum ExtEventNames
        eenRFHDV
        eenWFHDV
        eenFHDEN
        eenRFHDP
        eenWFHDP
        eenSensBias
        eenSensEN
    End Enum

    ''' <summary>
    ''' One stress parameter: AvailList holds its minimum and maximum as text, and RestrictedChoice
    ''' is true for the two on/off enables.
    ''' </summary>
    Private Structure ExternalEvent
        Dim EventName As String
        Dim eventID As Integer
        Dim AvailList() As String
        Dim RestrictedChoice As Boolean
        Dim ModID As String
    End Structure

    ''' <summary>
    ''' RunStress acts on 1 and 3; a mode of 2 matches no case there and changes nothing.
    ''' </summary>
    Enum StressMode
        strStoreParams = 1
        strReStoreParams = 2
        strRunStress = 3
    End Enum

    ''' <summary>
    ''' Bounds 0 to 6 give seven slots, one for each ExtEventNames value.
    ''' </summary>
    Private ExternalEventNames(6) As ExternalEvent
    Private mvarID As String
    ''' <summary>
    ''' Each cache holds the value of the code actually written, not the value requested.
    ''' </summary>
    Private mvarRFHDV, mvarWFHDV, mvarRFHDP, mvarWFHDP, mvarSensBias As Single
    Private mvarFHDEN, mvarSensEN As Integer

    ''' <summary>
    ''' False only after a failed card check in PowerUp; clsPreampIO.SetRegister writes nothing then.
    ''' </summary>
    Public daughterCardCheckFlag As Boolean = True

    ''' <summary>
    ''' 1 for the revision B parts (ID holding "R70", as on PRPA5170), whose heater steps and FHD offset differ.
    ''' </summary>
    Public ReadOnly Property Revision() As Integer
        Get
            Revision = 0
            ' InStr returns 0 when the text is absent and a 1-based position otherwise, so "R70"
            ' anywhere in the ID selects revision 1.
            If InStr(ID, "R70") > 0 Then Revision = 1
        End Get
    End Property

    Public ReadOnly Property FHDVMin() As Single
        Get
            FHDVMin = 0.0#
        End Get
    End Property
    Public ReadOnly Property FHDVMax() As Single
        Get
            ' Each maximum is a whole number of steps: at revision 0, 4.092 / 0.004 = 1023 codes;
            ' at revision 1, 4.1565 / 0.0163 = 255 codes.
            FHDVMax = If(Revision = 1, 4.1565, 4.092)
        End Get
    End Property
    Public ReadOnly Property FHDVInc() As Single
        Get
            FHDVInc = If(Revision = 1, 0.0163, 0.004)
        End Get
    End Property
    Public ReadOnly Property FHDPMin() As Single
        Get
            FHDPMin = If(Revision = 1, 2.5, 0.0#)
        End Get
    End Property
    Public ReadOnly Property FHDPMax() As Single
        Get
            ' Power follows the same pattern above its minimum: revision 0 gives 168.8 / 0.165 ≈
            ' 1023 codes, and revision 1 gives (169.78 - 2.5) / 0.656 = 255 codes.
            FHDPMax = If(Revision = 1, 169.78, 168.8)
        End Get
    End Property
    Public ReadOnly Property FHDPInc() As Single
        Get
            FHDPInc = If(Revision = 1, 0.656, 0.165)
        End Get
    End Property

    ''' <summary>
    ''' Disabling zeroes both heater code fields (registers 1 and 2) and keeps the cached values.
    ''' </summary>
    Public Property FHDEN() As Integer
        Get
            FHDEN = mvarFHDEN
        End Get
        Set(ByVal Value As Integer)
            mvarFHDEN = Value
            ' Enabling writes nothing, so the heater codes come back only when a V or P setter
            ' runs again.
            If Value = 0 Then
                pIO.SetRegBits(Reg1.addr, Reg1.WHT, 0)
                pIO.SetRegBits(Reg2.addr, Reg2.RHT, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Quantizes Value to the heater step; below Min writes code 0. V setters write the code, then
    ''' point the mux (register 4 bit 15) at V; P setters point it at P first.
    ''' </summary>
    Private Function FHDCode(ByVal Value As Single, ByVal Min As Single, ByVal Inc As Single, ByRef Stored As Single) As Short
        ' CInt rounds to the nearest code (ties to even), and only a lower clamp is applied.
        ' Example, SensBias 100 mV: (100 - 50) / 6 = 8.33, which gives code 8 and a cache of 8 * 6
        ' + 50 = 98.
        Dim Code As Long = CInt((Value - Min) / Inc)
        If Code < 0 Then Code = 0
        ' A positive value below Min still caches Min with code 0 (SensBias 30 gives code 0 and
        ' caches 50). Zero or less caches 0 instead of Min.
        If Value > 0.0# Then
            Stored = Code * Inc + Min
        Else
            Stored = 0
            Code = 0
        End If
        Return CShort(Code)
    End Function

    Public Property RFHDV() As Single
        Get
            RFHDV = mvarRFHDV
        End Get
        Set(ByVal Value As Single)
            ' The cache is updated through the ByRef Stored argument. The V and P setters of one
            ' heater write the same code field, so whichever ran last decides both the code and
            ' the mux.
            pIO.SetRegBits(Reg2.addr, Reg2.RHT, FHDCode(Value, FHDVMin, FHDVInc, mvarRFHDV))
            pIO.SetRegBits(Reg4.addr, &H8000S, 1)
        End Set
    End Property
    Public Property WFHDV() As Single
        Get
            WFHDV = mvarWFHDV
        End Get
        Set(ByVal Value As Single)
            pIO.SetRegBits(Reg1.addr, Reg1.WHT, FHDCode(Value, FHDVMin, FHDVInc, mvarWFHDV))
            pIO.SetRegBits(Reg4.addr, &H8000S, 1)
        End Set
    End Property
    Public Property RFHDP() As Single
        Get
            RFHDP = mvarRFHDP
        End Get
        Set(ByVal Value As Single)
            Dim Code As Short = FHDCode(Value, FHDPMin, FHDPInc, mvarRFHDP)
            pIO.SetRegBits(Reg4.addr, &H8000S, 0)
            pIO.SetRegBits(Reg2.addr, Reg2.RHT, Code)
        End Set
    End Property
    Public Property WFHDP() As Single
        Get
            WFHDP = mvarWFHDP
        End Get
        Set(ByVal Value As Single)
            Dim Code As Short = FHDCode(Value, FHDPMin, FHDPInc, mvarWFHDP)
            pIO.SetRegBits(Reg4.addr, &H8000S, 0)
            pIO.SetRegBits(Reg1.addr, Reg1.WHT, Code)
        End Set
    End Property

    ''' <summary>
    ''' Disabling clears the sensor bias field (register 13) and the enable bit (register 3 bit 1);
    ''' enabling sets only the enable bit.
    ''' </summary>
    Public Property SensEN() As Integer
        Get
            SensEN = mvarSensEN
        End Get
        Set(ByVal Value As Integer)
            mvarSensEN = Value
            If Value = 0 Then
                ' This is the 5-bit field at bits 11-15 that SensBias writes. PowerUp sets
                ' SensBias before SensEN, so a disabled sensor ends with the field cleared again.
                pIO.SetRegBits(RegD.addr, &HF800S, 0)
                pIO.SetRegBits(Reg3.addr, Reg3.En_ECSERR, 0)
            Else
                pIO.SetRegBits(Reg3.addr, Reg3.En_ECSERR, 1)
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
            ' The top of that 5-bit field: 50 + 31 * 6 = 236 mV.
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
            ' The code is written whatever SensEN holds.
            pIO.SetRegBits(RegD.addr, &HF800S, FHDCode(Value, SensMin, SensInc, mvarSensBias))
        End Set
    End Property

    Public Sub ClearFaultRegister()
        ' Zeroes the low 8 bits of register 7.
        pIO.SetRegBits(Reg7.addr, &HFFS, 0)
    End Sub

    ''' <summary>
    ''' mode 0: BHV mode (MiscIO 0, then ABHV on); mode 1: fault mode (ABHV off, then MiscIO 1).
    ''' </summary>
    Public Function Fault_BHV_Mode(ByVal mode As Integer)
        ' Any mode other than 0 or 1 does nothing.
        Select Case mode
            Case 0
                Hdw.MiscIO(0)
                PreampABHV(True)
            Case 1
                PreampABHV(False)
                Hdw.MiscIO(1)
        End Select
    End Function

    Public Overrides Sub PreampABHV(ByVal mode As Boolean)
        mvarPreampABHV = mode
        ' The MEAS field takes 2 when ABHV is on and 0 when it is off.
        pIO.SetRegBits(Reg9.addr, Reg9.MEAS, If(mode, 2, 0))
    End Sub

    Public Sub IdleMode(ByVal mode As Integer)
        ' Any nonzero mode, including the -1 from PowerDown, writes 1.
        pIO.SetRegBits(Reg4.addr, Reg4.IDLE, If(mode <> 0, 1, 0))
    End Sub

    Public Overrides Sub PowerDown()
        IdleMode(-1)
        ' PowerUp writes xSLP 1 to wake the chip, so 0 is the sleep state. The same 0 is written
        ' when the card check fails.
        pIO.SetRegBits(Reg4.addr, Reg4.xSLP, 0)
    End Sub

    Public Overrides Sub PowerUp()
        ' On a failed check the chip is left asleep and no cached setting is replayed. The cleared
        ' flag keeps register writes off until a later PowerUp passes the check.
        If Not MyBase.PowerUpValidateDTCard() Then
            pIO.SetRegBits(Reg4.addr, Reg4.xSLP, 0)
            daughterCardCheckFlag = False
            MsgBox("There was a problem configuring your daughter card. If the problem persists, contact Example Support.")
            Exit Sub
        End If
        daughterCardCheckFlag = True
        Hdw.PrWrRdMode = 1
        Hdw.BiasEnable = 0
        For cnt As Short = 0 To 63
            ' Every register from 0 to 63 is overwritten in full: register 11 gets 128 and all
            ' others 0. The replay below must follow this loop or it would be wiped.
            pIO.SetRegBits(cnt, &HFFFFS, If(cnt = 11, 128, 0))
        Next
        pIO.SetRegBits(Reg9.addr, Reg9.ModePol, 1)
        pIO.SetRegBits(Reg0.addr, Reg0.RDZIN, 2)
        pIO.SetRegBits(RegD.addr, &HF8S, 31)
        ' The chip is woken only after the fixed fields are set. It is then taken out of idle and
        ' its fault register is cleared.
        pIO.SetRegBits(Reg4.addr, Reg4.xSLP, 1)
        IdleMode(0)
        ClearFaultRegister()
        ' Each setter is fed its own cache, so each value is snapped again and rewritten. The gain
        ' is skipped while its cache is 0, the state before any gain was set, since 0 is not in
        ' the gain list.
        HeadSelect = mvarHeadSelect
        WriteCurrent = mvarWriteCurrent
        ReadBias = mvarReadBias
        If mvarPreampRdxRdyGain <> 0 Then PreampRdxRdyGain = mvarPreampRdxRdyGain
        ' Only the P heater caches are replayed, so after PowerUp the mux points at P. FHDEN runs
        ' after them so that a disabled heater ends with its codes zeroed again.
        RFHDP = RFHDP
        WFHDP = WFHDP
        FHDEN = FHDEN
        SensBias = SensBias
        SensEN = SensEN
        Fault_BHV_Mode(0)
    End Sub

    Public Overrides Property HeadSelect() As Short
        Get
            HeadSelect = mvarHeadSelect
        End Get
        Set(ByVal Value As Short)
            mvarHeadSelect = Value
            ' Written as given, with no check against NumberOfHeads.
            pIO.SetRegBits(Reg0.addr, Reg0.HS, Value)
        End Set
    End Property

    Public Overrides Property ReadBias() As Double
        Get
            ReadBias = mvarReadBias
        End Get
        Set(ByVal Value As Double)
            ' Example with New's default of 2: (2 - 0.45) / 0.145 = 10.69, which gives code 11 and
            ' a cache of 2.045. The maximum is 31 steps up: 0.45 + 31 * 0.145 = 4.945.
            Dim Code As Long = CInt((Value - ReadBiasMin) / ReadBiasRes)
            If Code < 0 Then Code = 0
            mvarReadBias = Code * ReadBiasRes + ReadBiasMin
            pIO.SetRegBits(Reg0.addr, Reg0.BIAS, CShort(Code))
        End Set
    End Property

    Public Overrides Property WriteCurrent() As Double
        Get
            WriteCurrent = mvarWriteCurrent
        End Get
        Set(ByVal Value As Double)
            ' Example with the default of 30: (30 - 8.3) / 3.85 = 5.64, which gives code 6 and a
            ' cache of 31.4. The maximum is 15 steps up: 8.3 + 15 * 3.85 = 66.05.
            Dim Code As Long = CInt((Value - WriteCurrentMin) / WriteCurrentRes)
            If Code < 0 Then Code = 0
            mvarWriteCurrent = Code * WriteCurrentRes + WriteCurrentMin
            pIO.SetRegBits(Reg5.addr, Reg5.IW, CShort(Code))
        End Set
    End Property

    ''' <summary>
    ''' Value must be one of the gain list entries: its index is the 3-bit gain code in register 0.
    ''' </summary>
    Public Overrides Property PreampRdxRdyGain() As Single
        Get
            PreampRdxRdyGain = mvarPreampRdxRdyGain
        End Get
        Set(ByVal Value As Single)
            ' A value not in the list is ignored and leaves the cache unchanged. Matching is
            ' exact, so 15.5 gives index 3 and code 3.
            If Not RDxRDyGainARR.Contains(Value) Then Exit Property
            pIO.SetRegBits(Reg0.addr, Reg0.GAIN, CShort(RDxRDyGainARR.FindIndex(Function(o) o = Value)))
            mvarPreampRdxRdyGain = Value
        End Set
    End Property

    ''' <summary>
    ''' The data is ignored.
    ''' </summary>
    Public Overrides Sub SetSoftwareBECtrl(ByVal data As Short)
    End Sub

    Public Overrides Property ID() As String
        Get
            ID = mvarID
        End Get
        Set(ByVal Value As String)
            mvarID = Value
        End Set
    End Property

    ''' <summary>
    ''' Setup runs in order: pin lists, host pointer, stress registration, hardware check, tests,
    ''' supply voltages and gain list. Without a QST2002 USB system the method returns after the
    ''' message, with no tests added and no voltages set.
    ''' </summary>
    Public Overrides Sub Initialize2(ByRef qstPtr As Object)
        Dim PinArray As New List(Of PinArrayItem)
        Dim PinExceptArray As New List(Of PinArrayExceptItem)
        Try
            InitPinArray(PinArray, PinExceptArray)
            qst = qstPtr
            Dim ti As Object = qst.StaticTests
            ' A failure here is swallowed, so the rest of the setup still runs.
            Try
                RegisterMyStressEvents(True)
            Catch ex As Exception
                'an older host has no stress registration
            End Try
            Hdw = qst.QSTHardware
            If Not Hdw.ValidateHardwareVersion(Main.HardwareVersionEnum.HVer2002USB) Then
                MsgBox("Preamp requires QST2002 USB system to run.")
                Exit Sub
            End If
            colHdTestsNET.Clear()
            ColSystemTestsNET.Clear()
            clsPrTemplate.AddTest(colHdTestsNET, ti, New FaultTests)
            clsPrTemplate.AddTest(colHdTestsNET, ti, New FHDTest)
            PRExt.Initialize3(qst, PinArray, PinExceptArray, ColSystemTestsNET, colHdTestsNET)
            V1_VOLT = 5
            V2_VOLT = 5
            V4_VOLT = -3
            Hdw.SetVoltReg(1, V1_VOLT)
            Hdw.SetVoltReg(2, V2_VOLT)
            Hdw.SetVoltReg(4, V4_VOLT)
            ' Eight gains, whose list index 0 to 7 is the code PreampRdxRdyGain writes.
            RDxRDyGainARR.Clear()
            RDxRDyGainARR.AddRange(New Single() {5.5F, 8.0F, 11.0F, 15.5F, 22.5F, 31.5F, 45.0F, 62.5F})
            Hdw.MiscIO(0)
            Hdw.PrWrRdMode = 1
        Catch ex As Exception
            ExceptionHandler("Initialize2", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Store lists the stress parameters in the current layer; Run sets the one with EventID from
    ''' StressParam and hands back its previous value.
    ''' </summary>
    Public Overrides Sub RunStress(ByVal mode As Short, ByVal eventID As Short, ByRef StressParam As String)
        ' Store adds the event ID of each of the seven slots to the current layer. Run calls the
        ' setter whose slot ID matches and swaps StressParam for the prior value as text, so
        ' running again with that text restores the setting. An unmatched ID changes nothing.
        Dim tempVar As String
        Select Case mode
            Case StressMode.strStoreParams
                Dim x As Object = qst.CustomStressParameters.CurrentParamLayer
                For Each ev In ExternalEventNames
                    x.AddParam(ev.eventID, False)
                Next
            Case StressMode.strRunStress
                Select Case eventID
                    Case ExternalEventNames(ExtEventNames.eenFHDEN).eventID
                        ' The enables parse with Val, which reads a leading number and gives 0 for
                        ' text without one. The other parameters use CSng, which throws on text
                        ' that is not a number.
                        tempVar = CStr(FHDEN) : FHDEN = CType(Val(StressParam), Integer) : StressParam = tempVar
                    Case ExternalEventNames(ExtEventNames.eenRFHDV).eventID
                        tempVar = CStr(RFHDV) : RFHDV = CSng(StressParam) : StressParam = tempVar
                    Case ExternalEventNames(ExtEventNames.eenWFHDV).eventID
                        tempVar = CStr(WFHDV) : WFHDV = CSng(StressParam) : StressParam = tempVar
                    Case ExternalEventNames(ExtEventNames.eenRFHDP).eventID
                        tempVar = CStr(RFHDP) : RFHDP = CSng(StressParam) : StressParam = tempVar
                    Case ExternalEventNames(ExtEventNames.eenWFHDP).eventID
                        tempVar = CStr(WFHDP) : WFHDP = CSng(StressParam) : StressParam = tempVar
                    Case ExternalEventNames(ExtEventNames.eenSensEN).eventID
                        tempVar = CStr(SensEN) : SensEN = CType(Val(StressParam), Integer) : StressParam = tempVar
                    Case ExternalEventNames(ExtEventNames.eenSensBias).eventID
                        tempVar = CStr(SensBias) : SensBias = CSng(StressParam) : StressParam = tempVar
                End Select
        End Select
    End Sub

    Public Overrides Sub ValidateStressParam(ByVal eventID As Short, ByRef StressParam As String, ByRef isValidParam As Boolean)
        ' Every parameter is accepted; no range is checked here.
        isValidParam = True
    End Sub

    Public Overrides Sub Dispose()
        ' Errors while unregistering or releasing are ignored.
        Try
            RegisterMyStressEvents(False)
            qst = Nothing
            Pr = Nothing
        Catch ex As Exception
        End Try
    End Sub

    Public Sub New()
        ' "Sample" contains no "R70", so Revision is 0 while New runs.
        mvarID = "Sample"
        mvarWriteCurrent = 30
        mvarReadBias = 2
        WriteCurrentMax = 66.05
        WriteCurrentMin = 8.3
        WriteCurrentRes = 3.85
        ReadBiasMin = 0.45
        ReadBiasMax = 4.945
        ReadBiasRes = 0.145
        NumberOfHeads = 8
        pIO = New clsPreampIO()
        Main.Pr = Me
        ' Each row holds: slot, display name, minimum, maximum and restricted flag. The heater
        ' limits are read now, at revision 0, so the stress lists keep revision 0 limits even if
        ' ID later names an R70 part.
        Dim evs = {New Object() {ExtEventNames.eenRFHDV, "Read DFH V", FHDVMin, FHDVMax, False},
                   New Object() {ExtEventNames.eenWFHDV, "Write DFH V", FHDVMin, FHDVMax, False},
                   New Object() {ExtEventNames.eenFHDEN, "FHD Enable", 0, 1, True},
                   New Object() {ExtEventNames.eenRFHDP, "Read DFH P (mW)", FHDPMin, FHDPMax, False},
                   New Object() {ExtEventNames.eenWFHDP, "Write DFH P (mW)", FHDPMin, FHDPMax, False},
                   New Object() {ExtEventNames.eenSensEN, "Sensor Enable", 0, 1, True},
                   New Object() {ExtEventNames.eenSensBias, "Sensor Bias (mV)", SensMin, SensMax, False}}
        For Each e In evs
            ' e(0) is the boxed enum value and picks the slot.
            With ExternalEventNames(e(0))
                .EventName = e(1)
                .AvailList = {CStr(e(2)), CStr(e(3))}
                .RestrictedChoice = e(4)
            End With
        Next
    End Sub
End Class

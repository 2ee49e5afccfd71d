' Sets up the tester session object and drives its hardware state. The constructor reads three
' settings from quasi.xml, saves the file back, builds the fail-grade header row and seeds the
' default test buttons. Start is the main power sequence: it uses AirActuator, ReadBias,
' ConnectDevice and the head-option manager in a fixed order and wraps the work in
' initiate/terminate events. CurrentHead and AbortTest pass changes on to the tooling and the test
' objects. RestoreParameters and StoreParameters move the current head, the test tree and the
' button list between DBPtr and TestListLegacy, TestNamesLookUp and TestButtons.
Imports System.IO
Imports Q97Shared.CustomExceptions
Imports Q97Shared.HelperFunctions
Imports Q97Shared.clsConstantsMM
Imports System.Xml
Imports System.Data.OleDb
Imports System.Runtime.InteropServices

Imports Q97Shared.TypeDefs

Partial Public Class QuasiCls
    Private dot As String = "."
    Private comma As String = ","
    ''' <summary>
    ''' Parts of the data reference, read by CurrentDataReference. The last entry comes first and
    ''' the rest follow in reverse order, so the list must not be empty when that property is read.
    ''' </summary>
    Private DataRefCol As New List(Of String)
    ''' <summary>
    ''' Two slots, 0 and 1. The setter folds any channel number into this range, but the getter
    ''' indexes directly.
    ''' </summary>
    Private iHeadByChan(1) As Short
    Private SetupOnlyFileName As String = ""


    ''' <summary>
    ''' Starts as a 1x1 placeholder. The constructor redimensions it to one row of 11 header titles.
    ''' </summary>
    Private _FailGradeHeaderArray(,) As String = New String(0, 0) {{""}}
    ''' <summary>
    ''' Set only by ConnectDevice when it is called with a positive argument. It stays "" until the
    ''' first real connect.
    ''' </summary>
    Private _DeviceSessionID As String = ""
    ''' <summary>
    ''' Counter behind TestKey. It is never reset here, so keys keep growing for the life of the
    ''' object.
    ''' </summary>
    Private KeyGenerator As Integer = 0
    Private _PartReference() As String = {"", ""}

    <ComVisible(False)>
    Public TestButtons As List(Of TestIDSetup) = New List(Of TestIDSetup)
    <ComVisible(False)>
    Public TestListLegacy As SortedList(Of String, TestShell) = New SortedList(Of String, TestShell)
    <ComVisible(False)>
    Public AutoOpenSetup As Boolean = False
    Public TestsSub As Object = New clsCollection
    Public CurInfo As New InfoCols

    Public Property ProdPlotFileName As String = ""

    ''' <summary>
    ''' ReadBias sets this to True while it switches bias on and clears it at the end.
    ''' </summary>
    Public Property ResetAutoRunTest As Boolean = False ' resets only autoruntest mode back to 0, global var doesnt mean anything and is easier to type

    Public Sub New()
        PeripheralsProcedures.Rows.Clear()
        ReDim _FailGradeHeaderArray(0, 10)
        Dim dsQuasi As New DataSet
        ' The dataset is written back to the same file after the three reads, so anything
        ' GetXMLItem changed in the dataset is saved.
        dsQuasi.ReadXml(AppDataPath & "\quasi.xml", XmlReadMode.Auto)
        LOGEXCELSAVETIMECONST = ADOUtils.GetXMLItem(Of Integer)(dsQuasi, "Quasi", "LOGEXCELSAVETIMECONST", 300, True)
        NormalAirActuatorMinTime = ADOUtils.GetXMLItem(Of Single)(dsQuasi, "Quasi", "NORMALAIRACTUATORMOVEDURATION", 0, True)
        ' The setting is stored as a number, so any nonzero value turns focus forcing on.
        ForceQuasiIntoFocus = CBool(ADOUtils.GetXMLItem(Of Short)(dsQuasi, "Quasi", "ForceQuasiIntoFocus", 1, True))
        dsQuasi.WriteXml(AppDataPath & "\quasi.xml")
        _Start = False
        ' Results stay disabled until a login at engineer level enables them.
        gModMain.EnableUIComponents(clsSubModMain.UIComp_Results, False)
        _FailGradeHeaderArray(0, 0) = "Part ID"
        _FailGradeHeaderArray(0, 1) = "Head ID"
        _FailGradeHeaderArray(0, 2) = "Grade Name"
        _FailGradeHeaderArray(0, 3) = "Test"
        _FailGradeHeaderArray(0, 4) = "Statistical"
        _FailGradeHeaderArray(0, 5) = "Measured Value"
        _FailGradeHeaderArray(0, 6) = "Operator"
        _FailGradeHeaderArray(0, 7) = "Limit Value"
        _FailGradeHeaderArray(0, 8) = "Test Duration"
        _FailGradeHeaderArray(0, 9) = "Date"
        _FailGradeHeaderArray(0, 10) = "Time"
        ProdPlotFileName = AppDataUserPath & "\production.pg"
        ' Each default button uses setup 1. RestoreParameters replaces all six once a database is
        ' available.
        TestButtons.Add(New TestIDSetup("Transverse", 1))
        TestButtons.Add(New TestIDSetup(QuasiStaticTests.sharedtestid, 1))
        TestButtons.Add(New TestIDSetup(StaticTests.sharedtestid, 1))
        TestButtons.Add(New TestIDSetup(clsSweepTest.sharedtestid, 1))
        TestButtons.Add(New TestIDSetup("Production", 1))
        TestButtons.Add(New TestIDSetup("-", 1))
    End Sub

    Public Property Start() As Boolean
        Get
            Return _Start
        End Get
        Set(value As Boolean)
            ' A configuration or part-ID check that fails leaves the property before _Start, the
            ' terminate event or the channel restore, so the state stays as it was.
            Try
                RaiseEvent StartStopDeviceInitiate(value)
                If ProcessEventLogging Then LogProcessEvent("Start", "INIT", "STATE:" & value)
                If value Then 'start it up
                    ' First Check out configuration
                    If Not CheckTesterConfig() Then Exit Property
                    With DesigParams
                        If Not .ValidateAllPartIDs("") Then Exit Property
                    End With

                    ' During power-up the channel is forced to SingleRD and put back afterwards.
                    Dim svCustomChan As String
                    svCustomChan = ChanMan.CurrentCustomChannel
                    ChanMan.CurrentCustomChannel = "SingleRD"

                    AirActuator = value 'start the smico
                    CurHdw.AdjustOffsetSmart(2, True)
                    'Put gtAmpConst.dcwrite so the Preamp is in write when running autoalign 20060918
                    If CurHdw.CheckFeatureBit(&H1L) Then
                        ' A failed inner-sensor check turns the request into False, so the steps
                        ' below take the stop-like branch and _Start ends up False.
                        If Not CurHdw.ReadInnerSensor Then value = False 'if the inner sensor cant be triggered, then stop here
                    End If
                    Synth.WriteStopPolarity = SysParams.DefaultWriteStop
                    If value Then
                        CurHdw.RelaysSwitch = True 'added for ATTO6012 power control !
                        ' Bit value 16 of the extended configuration selects the 6x mux board.
                        ' PowerOn's result replaces value, so a failed power-on gives False to the
                        ' options manager, to ReadBias and to _Start.
                        If CurHdw.TesterConfigExt And 16 Then
                            value = GMux6x.PowerOn()
                        Else
                            TConfig.QuasiclsStartPartial(value)
                        End If
                        HOptManager.StartStopAll(value)
                        ReadBias = value
                    Else
                        HOptManager.StartStopAll(value)
                        ' With value False here, the actuator follows the current bias state.
                        AirActuator = ReadBias '  Weird !!!!
                    End If

                    ChanMan.CurrentCustomChannel = svCustomChan
                Else ' STOP
                    ' Stop runs in reverse: disconnect first, then bias off, board power, relays,
                    ' actuator and options.
                    Dim iCnt As Short = 0
                    ConnectDevice(iCnt)
                    ReadBias = value
                    If CurHdw.TesterConfigExt And 16 Then
                        GMux6x.PowerOff()
                    Else
                        TConfig.QuasiclsStartPartial(value)
                    End If
                    CurHdw.RelaysSwitch = False ' this is to reduce power consumption.
                    AirActuator = value
                    HOptManager.StartStopAll(value)
                End If
                RaiseEvent StartStopDeviceTerminate(value)
                If ProcessEventLogging Then LogProcessEvent("Start", "TERMINATE", "STATE:" & value)

                ' This is the final value, which can be False even when True was asked for. An
                ' exception skips it, and _Start keeps its old value.
                _Start = value
            Catch ex As Exception
                ExceptionHandler("Start", ex, ErrModID)
            End Try
        End Set

    End Property
    Public Property AirActuator() As Boolean
        Get

            Return _AirActuator
        End Get
        Set(ByVal Value As Boolean)
            ' The actuator is driven only when feature bit &H10 is set. Otherwise the setter does
            ' nothing, and _AirActuator keeps its old value.
            Dim rsnew As Boolean
            Dim swMove As New CStopWatchMM
            Try
                'Enable for SDTR
                If CurHdw.CheckFeatureBit(&H10L) Then
                    _AirActuator = Value
                    If Value Then
                        ' The timing is checked only when the hardware was not already at 1, that
                        ' is, for a real move.
                        Dim bMove As Boolean = CurHdw.AirActuator <> 1
                        CurHdw.AirActuator = 1

                        If CurHdw.CheckFeatureBit(&H1L) Then
                            ' PausePolling returns the earlier polling state, and that state is
                            ' given back after the move.
                            rsnew = HOptManager.PausePolling(True)
                            swMove.Reset()

                            ' Polls every 25 ms until the inner sensor triggers or 5 s pass. A
                            ' sensor that triggers at 1.2 s gives about 48 passes, and the time is
                            ' recorded as the last move time.
                            Do
                                CStopWatchMM.ControlledSleep(25, False)
                            Loop While swMove.ElapsedTimems < 5000 And Not CurHdw.ReadInnerSensor
                            If bMove Then
                                _LastActuatorMoveTime = swMove.ElapsedTimems()
                            End If
                            ' The check is off while the minimum time is 0, which is the
                            ' constructor's default. With a minimum of 500 ms and a move of 300
                            ' ms, the message appears, and any answer but Cancel writes 2 to the
                            ' hardware.
                            If bMove And swMove.ElapsedTimems < NormalAirActuatorMinTime And NormalAirActuatorMinTime > 0 Then
                                If gUserMsgBox("The air actuator moved too fast(" & Math.Round(swMove.ElapsedTimems(), 0) & "mS), please verify speed and try again.", MsgBoxStyle.OkCancel Or MsgBoxStyle.SystemModal, "Quasi 97", 0) <> MsgBoxResult.Cancel Then
                                    CurHdw.AirActuator = 2
                                End If
                            End If
                            HOptManager.PausePolling(rsnew)
                        End If

                    Else
                        ' A recorded power fault chooses 3 over 2 for the retract command.
                        If usb.lastPowerFault Then
                            CurHdw.AirActuator = 3
                        Else
                            CurHdw.AirActuator = 2
                        End If
                    End If
                End If
            Catch ex As Exception
                ExceptionHandler("AirActuator ", ex, ErrModID)
            End Try
        End Set
    End Property
    ''' <summary>Set by a mechanical driver when its wafer block ends: the production run stops after the current cycle.</summary>
    Public Property BreakProduction As Boolean
    ''' <summary>Set by a mechanical driver while it restarts the production run through its own timer.</summary>
    Public Property ExecutionPending As Boolean

    Public Property AbortTest() As Boolean
        Get
            Return _AbortTest
        End Get
        Set(ByVal Value As Boolean)
            Dim tobj As TestShell
            Try
                ' _AbortTest is set before the flag goes out to each test whose FeatureVector has
                ' bit &H40. Tests without that bit are not told.
                RaiseEvent AbortTestInitiate(Value)
                _AbortTest = Value
                For Each tobj In TestListLegacy.Values
                    If tobj.FeatureVector And &H40L Then
                        tobj.TestPtr.AbortTest = Value
                    End If
                Next tobj
                RaiseEvent AbortTestTerminate(Value)
            Catch ex As Exception
                ExceptionHandler("AbortTest", ex, ErrModID)
            End Try
        End Set
    End Property
    Public Property SecurityLevel() As Byte
        Get
            Return _SecurityLevel
        End Get
        Set(ByVal Value As Byte)
            ' The old level is checked before it is replaced, so the flag is set on any change
            ' made while the engineer level is active, including leaving it.
            If _SecurityLevel = SecLevel.LEngineer Then EngineeringModeAccessed = True
            _SecurityLevel = Value
        End Set
    End Property

    Public Property HeadByChannel(ByVal ChanNum As Short) As Short
        Get
            Return iHeadByChan(ChanNum)
        End Get
        Set(ByVal Value As Short)
            ' Abs Mod 2 maps channel 3 to slot 1 and -2 to slot 0. The getter has no such mapping,
            ' so reading any channel outside 0..1 throws.
            iHeadByChan(Math.Abs(ChanNum) Mod 2) = Value
        End Set
    End Property

    Public Property CurrentHead() As Short
        Get
            Return mvarCurrentHead
        End Get
        Set(ByVal Value As Short)
            Try
                RaiseEvent CurrentHeadInitiate(Value)
                HOptManager.Notifycurrentheadinitiate(Value)

                If ProcessEventLogging Then LogProcessEvent("SelectHead", "INIT", "HEAD:" & Value)

                ' Head -1 is the static position. It skips validation and the tooling and leaves
                ' before the terminate events, so only the initiate side is raised.
                If Value = -1 Then
                    mvarCurrentHead = Value
                    CurInfo.Head = "Static"
                    Exit Property
                End If
                Try
                    ' Valid heads run from 0 to NumberOfHeads-1. An out-of-range head is reported
                    ' and the property is left, with the head unchanged and only the initiate
                    ' events raised.
                    ValidateItemExcep(Of Short)(Value, 0, SysParams.NumberOfHeads - 1, " Current Head")
                Catch objexcep As Exception
                    ExceptionHandler("CurrentHead2 ", objexcep, ErrModID)
                    Exit Property
                End Try
                TConfig.QuickCurrentHead = Value
                ' The HSA buffer and 2xBar G3 toolings record the head themselves, and only when
                ' their switch succeeds; for the other toolings it is recorded here.
                If Not (TypeOf TConfig Is clsHSABuffBoard OrElse TypeOf TConfig Is cls2xBarG3) Then
                    mvarCurrentHead = Value
                    ' The displayed head name comes from the head-select label table, not from the
                    ' number.
                    CurInfo.Head = OptParams.hdSelect(Value, Options.HDSelEnum.HDLabelNew).ToString
                End If

                RaiseEvent CurrentHeadTerminate(Value)
                HOptManager.NotifyCurrentheadTerminate(Value)
                If ProcessEventLogging Then LogProcessEvent("SelectHead", "TERMINATE", "HEAD:" & Value)
            Catch ex As Exception
                ExceptionHandler("CurrentHead ", ex, ErrModID)
            End Try
        End Set
    End Property
    Public Property ReadBias() As Boolean
        Get
            Return mvarReadBias
        End Get
        Set(ByVal Value As Boolean)
            Dim tp As Single, SwitchChanged As Boolean

            ' Switching on saves the preamp read/write mode, forces read mode and restores the
            ' saved mode at the end. ResetAutoRunTest stays True for the whole sequence.
            If Value Then

                ResetAutoRunTest = True
                ' SwitchChanged is True only on a real off-to-on change. Power-up, preheat and the
                ' preheat timer depend on it.
                SwitchChanged = mvarReadBias <> Value
                Dim svrwmode = CurHdw.PrWrRdMode
                CurHdw.PrWrRdMode = PRRD
                If Not CurHdw.RelaysSwitch Then CurHdw.RelaysSwitch = True
                ' The stored state comes from the hardware bias switch, not from Value, so it can
                ' stay False if the switch did not close.
                mvarReadBias = CurHdw.BiasSwitch

                If CurHdw.TesterConfigExt And 16 Then
                    GMux6x.ReadBias = True 'for the 6x motherboard
                End If
                TConfig.QuasiReadBiasBeforePreamp(Value)

                'Force a write current to the Attopilot need the right current right away because the Preamp Pulsar nned it.
                If TConfig.PreampIC IsNot Nothing Then
                    If SwitchChanged Then
                        TConfig.PreampIC.PowerUp()
                    End If
                    TConfig.PreampIC.SetSoftwareBECtrl(-1)
                    CurHdw.BiasOnDuringWrite = SysParams.BiasOnInWriteMode
                    ' The loop adds 0.1 for each 100 ms sleep, so StartupPreheatTime is in
                    ' seconds. A value of 3 gives about 30 passes, with progress rising to 100.
                    If SwitchChanged And SysParams.StartupPreheatTime > 0 Then
                        gStatus.Message = "Preheating Preamp"
                        tp = 0
                        Do While tp < SysParams.StartupPreheatTime

                            CStopWatchMM.ControlledSleep(100, False)
                            tp += 0.1F
                            gStatus.Progress() = (tp / SysParams.StartupPreheatTime) * 100
                        Loop
                        gStatus.Clear()
                    End If

                    ChanMan.WRSrc.Level(2) = SysParams.DefaultWriteCurrent

                    ' start the preheat Attopilot timer
                    If SwitchChanged Then
                        StartPreHeatTimer()
                    End If
                    TConfig.QuasiReadBiasAfterPreamp(Value)
                End If
                mvarReadBias = CurHdw.BiasSwitch
                CurHdw.PrWrRdMode = svrwmode
                ResetAutoRunTest = False

                ' Connecting with 1 after bias is on also makes a new device session ID.
                ConnectDevice(1)
            Else
                ' Switching off disconnects the device before the preamp is powered down. The ?.
                ' call skips toolings that have no preamp.
                ConnectDevice(0)
                TConfig.PreampIC?.PowerDown()
                mvarReadBias = Value
                If CurHdw.TesterConfigExt And 16 Then GMux6x.ReadBias = False 'for the 6x motherboard
                TConfig.QuasiReadBiasAfterPreamp(Value)


            End If
        End Set
    End Property

    Public ReadOnly Property CurrentDataReference() As String
        Get
            ' With DataRefCol {"A","B","C"} and head 2, the result is "C-2-B-A". With MiscOptions
            ' bit &H20 and PartID "P", it is "P-C-2-B-A".
            Dim datapath As String = ""
            Dim i As Integer
            If OptParams.MiscOptions And &H20L Then
                datapath = SysParams.PartID & "-" & DataRefCol(DataRefCol.Count - 1) & "-" & CurrentHead
            Else
                datapath = DataRefCol(DataRefCol.Count - 1) & "-" & CurrentHead
                '20041006 add CurrentHead to the path by default
            End If
            For i = DataRefCol.Count - 2 To 0 Step -1
                datapath = datapath & "-" & DataRefCol.Item(i)
            Next i
            Return datapath
        End Get
    End Property
    Public Function GetDeviceSessionID() As String
        Return _DeviceSessionID
    End Function

    Public Sub ConnectDevice(Optional ByRef connecting As Short = -1)
        ' The session ID is the date and time plus the timer's milliseconds Mod 1000.
        If connecting > 0 Then _DeviceSessionID = Format(Now, "yyMMdd-Hmmss") & ":" & GTimer.ElapsedTimems Mod 1000
        RaiseEvent ConnectDeviceInitiate(connecting)
        ' The default of -1 skips the tooling, but Abs gives 1 to ConnectHeadAll. So an
        ' argument-free call still connects the heads.
        If connecting >= 0 Then
            TConfig.ConnectDevice(connecting)
        End If
        HOptManager.ConnectHeadAll(CByte(Math.Abs(connecting)))
        RaiseEvent ConnectDeviceTerminate(connecting)
    End Sub
    Private Function TestKey() As String
        ' Keys run "00001_", "00002_" and so on, so sorting by string matches creation order up to
        ' 99999.
        KeyGenerator += 1
        Return Format(KeyGenerator, "00000") & "_"
    End Function

    Public Sub InitInfoCollection(ByRef coll As Object)
        InitInfoColumns(coll)
    End Sub
    Public Function GetFieldPolarity(ByVal curhead As Short) As Short
        Return TConfig.GetFieldPolarity(curhead)
    End Function
    ''' <summary>
    ''' Nothing happens when DBPtr is Nothing. Any failure is passed to ExceptionHandler, the steps
    ''' after it are skipped, and Finally closes the connection if it is open.
    ''' </summary>
    Public Sub RestoreParameters()
        Dim curTbl As New Collection
        If DBPtr Is Nothing Then

        Else
            Try
                DBPtr.Open()
                Dim curShell As TestShell
                Dim DBCmd1 As New OleDbCommand("SELECT CurrentHead FROM Quasi", DBPtr)
                Dim DBReader1 As OleDbDataReader = DBCmd1.ExecuteReader()
                If DBReader1.Read() Then
                    ' Writes the head field directly, so none of the CurrentHead setter's
                    ' validation, tooling calls or events run.
                    mvarCurrentHead = DBReader1.Item("CurrentHead")
                End If
                DBReader1.Close()
                TestNamesLookUp.Clear()
                DBCmd1.CommandText = "SELECT * FROM TestTree"
                Dim DBReader2 As OleDbDataReader = DBCmd1.ExecuteReader
                While DBReader2.Read
                    ' The shell here only gathers one row's fields for TestNamesLookUp. It is not
                    ' added to TestListLegacy, yet it still uses up a key.
                    curShell = New TestShell
                    curShell.Key = TestKey()
                    curShell.ClassID = DBReader2.Item("ClassID")
                    curShell.Setup = DBReader2.Item("TestSetup")
                    curShell.TestID = DBReader2.Item("UserTestID")
                    curShell.MyChannel = DBReader2.Item("Channel")
                    ' An empty channel is read back as SingleRD, the reverse of StoreParameters,
                    ' which saves SingleRD as "".
                    If curShell.MyChannel = "" Then curShell.MyChannel = "SingleRD"
                    curShell.UserName = DBReader2.Item("UserSetupName")
                    TestNamesLookUp.Add(New TestIDSetup With {.TestID = curShell.TestID, .TestSetup = curShell.Setup}, New AboutTest(curShell.UserName, curShell.MyChannel))
                End While
                ' Listeners are not told while a setup file is being opened.
                If Not OpeningSetupFile Then
                    NotifyTestUpdate()
                End If
                DBReader2.Close()
                DBCmd1.CommandText = "SELECT * FROM TestButtons ORDER BY TrueIDX"
                Dim DBReader3 As OleDbDataReader = DBCmd1.ExecuteReader()
                ' The button list is cleared only after the query opens, so a failure before this
                ' point keeps the current buttons.
                TestButtons.Clear()
                While DBReader3.Read()
                    TestButtons.Add(New TestIDSetup(DBReader3.Item("TestName"), DBReader3.Item("Setup")))
                End While
            Catch ex As Exception
                ExceptionHandler("RestoreParameters ", ex, ErrModID)
            Finally
                If DBPtr.State Then DBPtr.Close()
            End Try
        End If
    End Sub

    Public Sub StoreParameters()
        ' versioninfo
        Dim i As Integer
        Dim curshell As TestShell
        Dim fvi As FileVersionInfo = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location)
        ' Builds the version as major, then minor and build as two digits each. Version 5.3.7
        ' becomes "50307".
        Dim Version = myCDbl(fvi.FileMajorPart.ToString & fvi.FileMinorPart.ToString("d2") & fvi.FileBuildPart.ToString("d2")).ToString
        If DBPtr Is Nothing Then
            Return
        Else
            Try
                DBPtr.Open()
                ' The table is cleared before this single row is inserted, so Quasi always holds
                ' one row. Both values are numbers put straight into the SQL.
                Dim DBCmd1 As New OleDbCommand("INSERT INTO Quasi (CurrentHead, Version) VALUES (" & mvarCurrentHead.ToString & "," & Version & ")", DBPtr)
                Dim delcmd As New OleDbCommand("DELETE * FROM Quasi", DBPtr)
                delcmd.ExecuteNonQuery()
                DBCmd1.ExecuteNonQuery()
                delcmd.CommandText = "DELETE * FROM TestTree"
                delcmd.ExecuteNonQuery()
                Dim tstID As String

                For Each curshell In TestListLegacy.Values
                    'clean up the resulting entry into the TestTree field to be an empty string
                    ' make sure this is stored correctly, in both places
                    tstID = curshell.MyChannel
                    If tstID = "SingleRD" Then tstID = ""
                    ' OleDb binds ? placeholders by position, so the order of AddWithValue calls
                    ' must match the column list. The parameter names are only labels.
                    DBCmd1.CommandText = "INSERT INTO TestTree (ClassID,TestSetup,UserTestID,Channel,UserSetupName) VALUES (?, ?, ?, ?, ?)"
                    DBCmd1.Parameters.Clear()
                    DBCmd1.Parameters.AddWithValue("@ClassID", If(curshell.ClassID, ""))
                    DBCmd1.Parameters.AddWithValue("@TestSetup", CInt(curshell.Setup))
                    DBCmd1.Parameters.AddWithValue("@UserTestID", If(curshell.TestID, ""))
                    DBCmd1.Parameters.AddWithValue("@Channel", If(tstID, ""))
                    DBCmd1.Parameters.AddWithValue("@UserSetupName", If(curshell.UserName, ""))
                    DBCmd1.ExecuteNonQuery()
                    ' Ignore all test that remain in TestListLegacy since we have added it to the tree obove
                    Dim Testid1 = New TestIDSetup(curshell.TestID, curshell.Setup)
                    ' Each saved test is removed from TestNamesLookUp, so the later loop writes
                    ' only tests missing from TestListLegacy. The removals stay after this method
                    ' returns.
                    If TestNamesLookUp.ContainsKey(Testid1) Then
                        TestNamesLookUp.Remove(Testid1)
                    End If

                Next curshell
                ' Insert back all Disabled tests 
                For Each testID As TestIDSetup In TestNamesLookUp.Keys
                    ' Tests that exist only in the lookup are written with TestID as their
                    ' ClassID. Any entry whose TestSetup is 0 is skipped.
                    DBCmd1.CommandText = "INSERT INTO TestTree (ClassID,TestSetup,UserTestID,Channel,UserSetupName) VALUES (?, ?, ?, ?, ?)"
                    DBCmd1.Parameters.Clear()
                    DBCmd1.Parameters.AddWithValue("@ClassID", If(testID.TestID, ""))
                    DBCmd1.Parameters.AddWithValue("@TestSetup", CInt(testID.TestSetup))
                    DBCmd1.Parameters.AddWithValue("@UserTestID", If(testID.TestID, ""))
                    DBCmd1.Parameters.AddWithValue("@Channel", If(TestNamesLookUp.Item(testID).AssocChannel, ""))
                    DBCmd1.Parameters.AddWithValue("@UserSetupName", If(TestNamesLookUp.Item(testID).UserName, ""))
                    If testID.TestSetup Then
                        DBCmd1.ExecuteNonQuery()
                    End If
                Next
                delcmd.CommandText = "DELETE * FROM TestButtons"
                delcmd.ExecuteNonQuery()
                For i = 0 To TestButtons.Count - 1
                    DBCmd1.CommandText = "INSERT INTO TestButtons (TestName, Setup, TrueIDX) VALUES (?, ?, ?)"
                    DBCmd1.Parameters.Clear()
                    DBCmd1.Parameters.AddWithValue("@TestName", If(TestButtons.Item(i).TestID, ""))
                    DBCmd1.Parameters.AddWithValue("@Setup", CInt(TestButtons.Item(i).TestSetup))
                    ' TrueIDX is the list position, so RestoreParameters rebuilds the buttons in
                    ' the same order.
                    DBCmd1.Parameters.AddWithValue("@TrueIDX", i)
                    DBCmd1.ExecuteNonQuery()
                Next i
            Catch ex As Exception
                ExceptionHandler("StoreParameters ", ex, ErrModID)
            Finally
                If DBPtr.State Then DBPtr.Close()
            End Try
        End If
    End Sub

    Private Sub OperatorLoginUpdateGUI()
        ' update GUI
        Select Case SecurityLevel
            ' The user level also switches the main module to the test sequence. The Case Else
            ' branch does the same without that step.
            Case SecLevel.LUser
                gModMain.CurTestNet = TestSeq
                gModMain.OperatorLoginNotify(_SecurityLevel)
                gModMain.EnableUIComponents(clsSubModMain.UIComp_Results, False)
                gModMain.EnableUIComponents(clsSubModMain.UIComp_Report, False)
                gModMain.EnableUIComponents(clsSubModMain.UIComp_Production, True)

            Case SecLevel.LEngineer
                gModMain.OperatorLoginNotify(_SecurityLevel)
                gModMain.EnableUIComponents(clsSubModMain.UIComp_Results, True)
                gModMain.EnableUIComponents(clsSubModMain.UIComp_Report, True)
                gModMain.EnableUIComponents(clsSubModMain.UIComp_Operator, True)

            Case Else
                gModMain.OperatorLoginNotify(_SecurityLevel)
                gModMain.EnableUIComponents(clsSubModMain.UIComp_Results, False)
                gModMain.EnableUIComponents(clsSubModMain.UIComp_Report, False)
                gModMain.EnableUIComponents(clsSubModMain.UIComp_Production, True)

        End Select
    End Sub

    Public Sub OperatorLogin()
        Try

            RaiseEvent LoginInitiate()
            gModMain.EnableUIComponents(clsSubModMain.UIComp_Results, False) ' disable while running system
            gModMain.EnableUIComponents(clsSubModMain.UIComp_Report, False) ' disable while running system
            gModMain.EnableUIComponents(clsSubModMain.UIComp_Operator, False) ' disable while running system


            gModMain.CloseAllMDIForms()

            ' In remote mode no dialog is shown, so the GUI update uses whatever SecurityLevel is
            ' already set. The login form is made again only after it has been disposed.
            If gRemoteMode = RunMode.rmLocal Then
                If oFrmLogin Is Nothing OrElse oFrmLogin.IsDisposed Then
                    oFrmLogin = New frmLogin
                End If
                myshowDialog(oFrmLogin)
            End If

            OperatorLoginUpdateGUI()
            RaiseEvent LoginTerminate(SecurityLevel)


        Catch ex As Exception
            ExceptionHandler("OperatorLogin", ex, ErrModID)
        End Try
    End Sub

    Public Sub StartPreHeatTimer()
        ' Nothing happens while bias is off or PreHeatTime is 0. The stopwatch restarts only when
        ' it is not running, so repeated calls keep the elapsed time.
        If CurHdw.BiasSwitch Then
            If SysParams.PreHeatTime > 0 Then
                If Not PreHeatStatus.IsRunning Then
                    PreHeatStatus.Restart()
                End If
                If Not tmrPreheat.Enabled Then
                    tmrPreheat.Enabled = True
                End If

            End If
        End If
    End Sub
    Public Sub StopPreHeatTimer()
        ' Only the timer stops. PreHeatStatus keeps running, and StartPreHeatTimer does not reset
        ' it while it runs.
        tmrPreheat.Enabled = False
    End Sub
End Class

Option Strict Off
Option Explicit On

Imports System.Collections.ObjectModel
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports NLog
Imports NLog.LogFactory
Imports Quasi97.PreampUtils.PreampHSAAutoDetSpecsNET2

Partial Public Class QuasiCls
#Region "Module declarations"
#End Region

#Region "Class Variables"

#End Region

#Region "Database services"
#Region "Database Setup"

#Region "Catching database events"

#End Region

    ''Sub: CloseSetupFile
    Public Sub CloseSetupFile(Optional ByVal Save As Short = 1)
        Const SubName As String = "CloseSetupFile"
        Dim UserMsgTitle As String

        Try
            ' With no setup open, nothing is closed and no events are raised.
            If gModMain.DBSetupName = "" Then Exit Sub
            RaiseEvent CloseSetupFileInitiate(SetupFileName)

            ClosingSetupFile = True
            gModMain.EnableUIComponents(clsSubModMain.eUIComp.DAQWindows, False)
            gModMain.EnableUIComponents(clsSubModMain.eUIComp.Gauges, False)
            gModMain.EnableUIComponents(clsSubModMain.eUIComp.Others, False)

            ' The log is closed here and again at the end if its status still reads 1.
            CloseLogFile()

            StoreParameters()

            Start = False

            SysParams.StoreParameters()

            ' Remote mode - don't offer to saving the template for a client who just played with some "what if's"
            If gRemoteMode <> GModes.Local And Save = 1 Then
                Save = 0
            End If

            '*
            'Prompt user about unsaved changes to the test setup
            If Save = 1 And EngineeringModeAccessed And gModMain.DBSetupName <> "" Then
                ' The save prompt appears only when Save is still 1 and the session reached
                ' engineering level (SecurityLevel = 1 at open). Save = -1 saves without asking,
                ' and 0 discards changes.
                Select Case RootMsgBox("Save changes to the Test Setup file?" & vbCr & vbCr & UTILS.FileNameNoPath(SetupFileName), MsgBoxStyle.YesNo, AssyName)
                    Case DialogResult.Yes
                        Save = -1    'Save changes and close
                    Case Else
                        Save = 0
                End Select
            End If

            '*
            'Update the forms
            gModMain.CloseAllMDIForms()

            BarCodeParams.SetDBase("", False)

            '* Root params
            OptParams.StoreParameters()
            OptParams.SetDBase("")
            GradeParams.SetDBase("")
            NormParams.SetDBase("")
            CustomStress.SetDBase("")

            '* Remove registration of all tests
            RegisterDiagTests(False)
            If Not TestSeq Is Nothing Then
                TestSeq.GaugesAvailable.Clear()
                TestSeq.SetDBase("", Nothing)
            End If

            'Close extra modules
            '-------------------
            Mods.CloseAllModules()
            Mods.SetDBase("")           'Close all modules
            TConfig.PreampIC.InitExtraModules(False)

            RaiseEvent ModsTerminate()

            HOptManager.SetupOpenClose(False)

            UnregisterTestClass2("Transverse")
            UnregisterTestClass2(QuasiStaticTests.sharedtestid)


            'Static tests, G.Delay Tests and ASD test removal from the test collection
            UnregisterTestClass2(StaticTests.sharedtestid)

            'System Reset, Sweep Test, Step Test and 2 Pt removal from the test collection
            If Not TestSeq Is Nothing Then
                UnRegisterTest(SysParams.SysVolatileNull, SysParams.SysVolatileNull.TestID)
            End If
            UnregisterTestClass2(clsSweepTest.sharedtestid)
            ' The current system set falls back to the unbound null set once tests are
            ' unregistered.
            SysParams.SysVolatileCurrent = SysParams.SysVolatileNull
            UnregisterTestClass2(clsAlterSystem.sharedtestid)

            'Remove production test from the test collection if it is there
            If Not TestSeq Is Nothing Then
                UnregisterTestControl(TestSeq.TestID)
                UnregisterTestControl(TestSeq.TestID & "+Operator")

                UnRegisterTest((ProdMonTest), ProdMonTest.TestID)
                UnRegisterTest(TestSeq, TestSeq.TestID)
            End If
            RegisterDefParamSet(False)

            CalParams.SetDBase("")

            RaiseEvent CloseSetupFileTerminate(SetupFileName)
            MechDriver.HookEvents(False)

            '* REGISTRATION UPDATE REQUIRED
            TimingParams.SetDBase("")

            '* REGISTRATION UPDATE REQUIRED
            SysParams.SetDBase("", "")
            SysParams.SysVolatileNull.SetDBase("", Nothing)

            '* REGISTRATION UPDATE REQUIRED
            If Not HSABuffBrd.PreampIC Is Nothing Then
                HSABuffBrd.PreampIC.Dispose()
            End If
            ' Fresh preamp objects replace the old ones, so the next setup does not inherit their
            ' state.
            HSABuffBrd.PreampIC = New clsPreampHSA


            BarG3.PreampIC = New clsPreampBar

            TestListLegacy.Clear()

            ' The connection to the working copy is closed and released before that file is copied
            ' back, renamed or deleted below.
            If DBPtr.State <> ConnectionState.Closed Then
                DBPtr.Close()
            End If
            DBPtr = Nothing

            'Was problematic in unhandled multi-threaded situation in 4.24
            If Save = -1 AndAlso File.Exists(SetupFileName) AndAlso ((GetAttr(SetupFileName) And FileAttribute.ReadOnly) <> 0) Then
                Dim msg As String = "File marked as read-only. If you want to save changes, please remove " & SetupFileName & " from that location and then press OK to continue."
                UserMsgTitle = "Quasi 97"
                Const style As MsgBoxStyle = MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical
                If gUserMsgBox(msg, style, UserMsgTitle, 0) = MsgBoxResult.Cancel Then
                    Save = 0
                End If
            End If
            GC.Collect()

            If Save = -1 Then
                ' A corrupted working copy is never copied over the setup file. It is moved to
                ' bad_Quasitmp.mdt instead, replacing any earlier file with that name.
                If Not ADOUtils.isDBCorrupted(SetupTmpFileName) Then
                    FileCopy(SetupTmpFileName, SetupFileName)
                Else
                    Dim sMsg As String
                    Dim newName = AppDataUserPath & "\bad_Quasitmp.mdt"
                    sMsg = "Found corrupted database " & SetupTmpFileName & ". Renaming to " & newName
                    UserMsgTitle = "Quasi 97"
                    Const style As MsgBoxStyle = MsgBoxStyle.OkOnly
                    gUserMsgBox(sMsg, style, UserMsgTitle, 0)
                    If File.Exists(newName) Then File.Delete(newName)
                    File.Move(SetupTmpFileName, newName)

                End If
            End If
            ' The working copy is removed whether or not it was saved. After a move to
            ' bad_Quasitmp.mdt it no longer exists here.
            If File.Exists(SetupTmpFileName) Then
                File.Delete(SetupTmpFileName)
            End If
            gModMain.DBSetupName = ""

            If OptParams.LogFileStatus = LOGFILEOPEN Then
                CloseLogFile()
            End If

            OptParams.LogFileName = ""
            OptParams.RedimFailures()
        Catch ex As Exception
            ExceptionHandler(SubName, ex, ErrModID)
        Finally
            ' The flag is cleared even when closing fails.
            ClosingSetupFile = False
        End Try
    End Sub

    Private Sub DisplayLicenseWarning()
        Dim EndLicense As Date = CurHdw.LicenseExpirationDate
        If CurHdw.LicenseValid = 1 Then
            ' The reminder appears only when the license is valid and expires within the next 60
            ' days, and at most once every 5 days. For example, expiry in 30 days with the last
            ' reminder 3 days ago shows nothing.
            If EndLicense - Now >= TimeSpan.Zero And EndLicense - Now < New TimeSpan(60, 0, 0, 0) Then
                Dim LastShown As Date = GetXMLItem(Of Date)(AppDataPath & "\quasi.xml", "Quasi", "LicenseWarningLastShown", Nothing, True)
                If Now - LastShown >= New TimeSpan(5, 0, 0, 0) Then
                    MessageBox.Show(gRootForm, "Your maintenance upgrades contract for this tester is about to expire. After " & EndLicense.ToString("Y") & " you will be able to renew your license. Please renew it before " & EndLicense.ToString("Y") & " in order to continue receiving updates." & vbNewLine & "Visit Tester-->Licensing menu for details.", "Quasi97 Licensing Reminder", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    ' The time shown is stored in quasi.xml, which enforces the 5-day spacing
                    ' across sessions.
                    SetXMLitem(String.Concat(AppDataPath, "\quasi.xml"), "Quasi", "LicenseWarningLastShown", Now)
                End If
            End If
        End If
    End Sub
    'Sub: OpenSetupFile
    ' FileName - File to open as the current database
    ' *NOTE* will return a zero length string if file locked or read only
    Public Function OpenSetupFile(ByRef FileName As String) As String
        Const SubName As String = "OpenSetupFile"
        Dim i As Integer
        Dim TempName As String
        Dim PauseStatus As Boolean = HOptManager.PausePollingFlag

        OpenSetupFile = ""
        ' An empty name returns "" without touching the open setup.
        If FileName = "" Then
            OpenSetupFile = ""
            Exit Function
        End If

        Try
            UTILS.SetProgressStatus(0)
            gStatus.Message = "Checking the database"

            ' A missing file returns "" before any setup is closed.
            If Not File.Exists(FileName) Then
                gUserMsgBox(FileName + " does not exist", vbOKOnly, My.Application.Info.Title, 0)
                OpenSetupFile = ""
                Exit Function
            End If

            DisplayLicenseWarning()
            'Get database version
            Dim OleDbConnectionStringBuilder1 As New OleDb.OleDbConnectionStringBuilder
            Dim schemaTable As New DataTable
            OleDbConnectionStringBuilder1.Provider = "Microsoft.ACE.OLEDB.12.0"
            OleDbConnectionStringBuilder1.DataSource = FileName
            Using OleDbConnection1 As New OleDb.OleDbConnection(OleDbConnectionStringBuilder1.ConnectionString)
            OleDbConnection1.Open()
            Dim i1 As String = OleDbConnection1.ServerVersion
            Dim OleDbCommand1 As New OleDb.OleDbCommand("SELECT Version FROM Quasi", OleDbConnection1)
            Dim OleDbReader1 As OleDb.OleDbDataReader = OleDbCommand1.ExecuteReader()
            If OleDbReader1.Read Then
                ' A positive stored Version is scaled by 10 until it reaches at least 3000, so 6
                ' becomes 6000 and 65 becomes 6500. The dbVersion > 0 guard matters because zero
                ' could never reach 3000 and would loop forever.
                dbVersion = CLng(OleDbReader1(0))
                If dbVersion > 0 Then
                    While dbVersion < 3000
                        dbVersion *= 10
                    End While
                End If
            Else
                ' A Quasi table with no row counts as version 60000, so the external conversion is
                ' skipped.
                dbVersion = 60000
            End If
            'quick fix to support both versions of database version in Quasi.dbVersion
            If dbVersion < 10000 Then dbVersion = dbVersion \ 1000 * 10000 + dbVersion Mod 1000
            OleDbConnection1.Close()
            End Using

            If dbVersion < 60000 Then
                'The db is too old to convert internally or automatically.
                'The auxiliary application will bring it to version 6 and then 
                'the load automatically will be resumed
                If DisableAutoConvert Then
                    gUserMsgBox("DisableAutoConvert flag is set in environmental variables. This setup will not be loaded", vbInformation, "Quasi 97", 0)
                    Return ""
                Else
                    ' Shell is called with Wait = True, so it returns only after the converter
                    ' exits, before loading continues from the same FileName.
                    Shell("convertmds_6.exe " & FileName, AppWinStyle.MinimizedFocus, True)
                    'Looks like it needs a time to start. I know it's an abomination, but how do you coordinate processes usually?
                    CStopWatchMM.ControlledSleep(3000.0F, False)
                End If
            End If


            PauseStatus = HOptManager.PausePollingFlag
            ' Polling is paused for the whole load. The Finally block restores the saved state.
            HOptManager.PausePollingFlag = True 'Pause polling to allow tests to load without interuption

            ' An open setup is closed first, which may show its save prompt, before the working
            ' copy is replaced.
            If gModMain.DBSetupName <> "" Then
                AirActuator = False
                Start = False
                CloseSetupFile()
            End If
            EventLoggingSuffix = FileName

            'Copy the input database and work with the copy
            '- This allows us to determine modifications that may have been
            '  done to the database and prompt the user to save on close
            UTILS.SetProgressStatus(10)
            gStatus.Message = "Creating a copy of the setup file"
            UTILS.UpdateFileMenu(FileName)
            ' Instance 1 uses Quasitmp.mdt and other instances use QuasiEDITn.mdt, so concurrent
            ' instances never share a working copy. Any leftover copy is deleted before the fresh
            ' copy is made.
            If gMyInstance = 1 Then
                SetupTmpFileName = AppDataUserPath & "\Quasitmp.mdt"
                If File.Exists(SetupTmpFileName) Then File.Delete(SetupTmpFileName)

            Else

                SetupTmpFileName = AppDataUserPath & "\QuasiEDIT" & gMyInstance.ToString & ".mdt"
                If File.Exists(SetupTmpFileName) Then File.Delete(SetupTmpFileName)
            End If
            FileCopy(FileName, SetupTmpFileName)

            'Synchronize database with the quasi2k.mda template version
            '----------------------------------------------------------
            UTILS.SetProgressStatus(20)
            gStatus.Message = "Synchronizing database with quasi2k.mda"
            ' Synchronization runs on the copy, so the setup file itself stays unchanged until a
            ' save on close.
            ADOUtils.SynchronizeDatabases(AppDataPath & "\quasi2k.mda", SetupTmpFileName)

            ADOUtils.DeleteUnusedFields("Options", AppDataPath & "\quasi2k.mda", SetupTmpFileName)

            UTILS.SetProgressStatus(30)
            gStatus.Message = "Adding default records"

            ' From here on the function returns the temporary path. The Catch clears it,
            ' so an exception later in the load returns "".
            OpenSetupFile = SetupTmpFileName

            SetupFileName = FileName
            Cursor.Current = Cursors.WaitCursor
            UTILS.SetStatusMessage("Opening Setup Database...")

            ' Once this is set, CloseSetupFile treats a setup as open, even if the load fails
            ' later.
            gModMain.DBSetupName = FileName
            gModMain.UpdateFrmCaption()


            UTILS.SetProgressStatus(0)

            RaiseEvent OpenSetupFileInitiate(FileName)
            OpeningSetupFile = True

            ' Open the database to setup
            Dim OleDbConnectionStringBuilder2 As New OleDb.OleDbConnectionStringBuilder
            OleDbConnectionStringBuilder2.Provider = "Microsoft.ACE.OLEDB.12.0"
            OleDbConnectionStringBuilder2.DataSource = SetupTmpFileName
            DBPtr = New OleDb.OleDbConnection(OleDbConnectionStringBuilder2.ConnectionString)


            'get DB Version
            dbVersion = 0
            Dim OleDbCommand1c As New OleDb.OleDbCommand("SELECT * FROM Quasi", DBPtr)
            DBPtr.Open()
            Dim OleDbReader11 As OleDb.OleDbDataReader = OleDbCommand1c.ExecuteReader()
            If OleDbReader11.Read Then
                dbVersion = CInt(OleDbReader11("Version"))
                If dbVersion > 0 Then
                    While dbVersion < 3000
                        dbVersion *= 10
                    End While
                End If
            Else
                dbVersion = 60000
            End If
            DBPtr.Close()
            If dbVersion < 10000 Then dbVersion = dbVersion \ 1000 * 10000 + dbVersion Mod 1000

            ' Both conversions run on the working copy and use the version read from it, for
            ' example 70200 gets the log-format conversion but not the custom-stress reorder.
            If dbVersion < 72000 Then Options.ConvertLogDataFormatColumn(DBPtr, FileName)
            If dbVersion < 70000 Then
                CustomStress.FixCustomStressOrder(DBPtr)

            End If


            ' Add the test setups to the classes so their changes register
            UTILS.SetProgressStatus(10)
            UTILS.SetStatusMessage("Restoring System Parameters...")

            'Load System, MTS, Channel and HDW config
            SysParams.SetDBase(SetupTmpFileName, AppDataUserPath + "\preamps2k.mds")
            ' SysVolatileNull is bound to the working copy, becomes the current system set, and is
            ' registered later as the System_Reset test.
            SysParams.SysVolatileNull.SetDBase(SetupTmpFileName, Nothing)
            SysParams.SysVolatileCurrent = SysParams.SysVolatileNull
            SysParams.SysVolatileNull.SetTestID("System_Reset")
            Statics = New StaticTestsCOM
            StaticsColnonPreampTests = New clsCollection
            SysParams.RestoreParameters()


            If Popcrn2.Present Then
                Popcrn2.SamplingRate = SysParams.DefaultSamplingRate
                Popcrn2.LFCutoff = SysParams.DefWADCLFCutoff
            End If
            Popcrn.GainSelect = SysParams.ACGain

            '+ Load Timing records from the database
            'Timing Delays
            '---------------------------------------
            TimingParams.SetDBase(SetupTmpFileName)
            TimingParams.RestoreParameters()

            '+ Load calibration records from the database
            CalParams.SetDBase(SetupTmpFileName)
            CalParams.RestoreParameters()

            UTILS.SetProgressStatus(20)
            UTILS.SetStatusMessage("Loading Tests...")


            RestoreParameters()

            UTILS.SetProgressStatus(35)

            TConfig.PreampIC.AutoDetectWatch = ""
            'Load HSA settings even if not using HSA, as they may be active cards in the system (used by remote instruments)
            '
            HSAUtils.SetDBase(SetupTmpFileName, AppDataUserPath + "\preamps2k.mds")
            HSAUtils.RestoreParameters(Nothing)
            HSAUtils.PopulatePreampAutoDetectXarr()

            NormParams.DependencyVars.Clear()
            NormParams.DependentParams.Clear()


            Mods.CurModuleID = "Quasi 97"

            'These tests are valid and share variables, even though they are a mux.  They are registered in RegisterDefParamSet because they share its frmSysSet
            RegisterDefParamSet(True)

            ChanMan.SetDBase(SetupTmpFileName)

            '' + Add 97 API tests

            RegisterTestClassNET("Transverse", AssyName, "Quasi97.TransferFunctionTest", My.Resources.Transv, AssyName & ".ucTransverse")

            'Move Static tests, G.Delay Tests and ASD test to the test collection
            RegisterTestClassNET(QuasiStaticTests.sharedtestid, AssyName, "Quasi97.QuasiStaticTests", My.Resources.QST, AssyName & "." & "ucQuasiStatic")
            RegisterTestClassNET(StaticTests.sharedtestid, AssyName, "Quasi97.StaticTests", My.Resources.statics, AssyName & "." & "ucStaticTests")

            'System Reset, Transfer Rates, Sweep Test, Step Test and 2 Pt in the test collection
            RegisterTestClassNET(clsAlterSystem.sharedtestid, AssyName, "Quasi97.clsAlterSystem", My.Resources.AltSys, AssyName & "." & "ucSystemSet")
            RegisterTest(SysParams.SysVolatileNull, SysParams.SysVolatileNull.TestID)        'Register System Reset
            RegisterIconForTest(SysParams.SysVolatileNull.TestID, My.Resources.AltSys)

            RegisterTestClassNET(clsSweepTest.sharedtestid, AssyName, "Quasi97.clsSweepTest", My.Resources.SweepTest, AssyName & "." & "ucSweepTest")


            UTILS.SetProgressStatus(40)
            'Load a single production short run

            If TestSeq Is Nothing Then
                ' TestSeq and ProdMonTest are created only once. CloseSetupFile never sets them to
                ' Nothing, so the same objects are rebound to each new setup.
                TestSeq = New clsTestSeqNET
            End If
            If ProdMonTest Is Nothing Then
                ProdMonTest = New clsProdMonTest
            End If

            ProdMonTest.SetDBase(SetupTmpFileName, Nothing)
            ProdMonTest.RestoreParameters()

            'Register the main TestSeq test control (user UI) with the test id for the operator and engineering TestSeq UI
            RegisterTestControl(TestSeq.TestID, AssyName, "Quasi97.ucProductionSetup", My.Resources.Prod)
            RegisterTestControl(TestSeq.TestID & "+Operator", AssyName, "Quasi97.ucProductionRun", My.Resources.Prod)

            'Add standard State Machine basic Test monitors
            RegisterTest(ProdMonTest, ProdMonTest.TestID)
            RegisterTest(TestSeq, TestSeq.TestID)
            RegisterIconForTest(TestSeq.TestID, My.Resources.Prod)


            'Tests dual registration workaround
            RegisterDiagTests(True)

            'Connect disk resident modules
            '-----------------------------
            Mods.SetDBase(SetupTmpFileName)

            TConfig.PreampIC.InitExtraModules(True)


            HOptManager.SetupOpenClose(True)
            RaiseEvent ModsInitialize()
            MechDriver.InitExtraModules(True)
            UTILS.SetProgressStatus(60)
            Mods.ActivateModules()

            ' TestSeq loads its parameters only after modules are connected and activated above.
            TestSeq.SetDBase(SetupTmpFileName, Nothing)
            TestSeq.RestoreParameters()

            UTILS.SetProgressStatus(70)

            'Initialize power supply and thermal monitoring
            PowerSupply.RegisterMonitors(True)
            TConfig.RegisterMonitors(True)

            'Config lists
            '---------------------------------------------------------------------------

            OptParams.SetDBase(SetupTmpFileName)
            OptParams.RedimHdSelectList()


            gModMain.UpdateFrmCaption()

            NormParams.SetDBase(SetupTmpFileName)
            GradeParams.SetDBase(SetupTmpFileName)
            If Not oFrmBarCodeDefinitions Is Nothing Then oFrmBarCodeDefinitions.Close()
            BarCodeParams.SetDBase(SetupTmpFileName, False)


            CustomStress.SetDBase(SetupTmpFileName)
            CustomStress.RestoreParametersSub()

            UTILS.SetProgressStatus(100)
            UTILS.SetStatusMessage("")

            UTILS.SetProgressStatus(0)

            ' With LicenseValid = 2, loading waits 10 seconds, advancing progress by 10 each
            ' second.
            If CurHdw.LicenseValid = 2 Then
                UTILS.SetStatusMessage("Trial Version countdown (10s)...")
                For i = 1 To 10
                    UTILS.SetProgressStatus(10 * i)
                    UTILS.DoPaintEvents()

                    CStopWatchMM.ControlledSleep(1000.0F, False)
                Next
            End If

            Cursor.Current = Cursors.Default

            ' AutoOpenSetup skips login and stays at level 0. PromptLogin or remote mode asks for
            ' login. Otherwise the engineering level is granted directly.
            If AutoOpenSetup Then
                SecurityLevel = 0
            Else
                If OptParams.PromptLogin Or gRemoteMode = GModes.Remote Then
                    SecurityLevel = 0
                    OperatorLogin()

                Else
                    SecurityLevel = 1
                    gModMain.OperatorLoginNotify(1)
                End If
            End If
            OperatorLoginUpdateGUI()

            RaiseEvent LoginTerminate(SecurityLevel)

            ' Only a session that opened at level 1 gets the save prompt in CloseSetupFile.
            EngineeringModeAccessed = SecurityLevel = 1

            With OptParams
                'Set the temporary auto-generated log file name
                If .AutoCreateLogFile And (.LogStatistics Or .LogRawResults Or .LogRawData) Then
                    TempName = ""
                    For i = 0 To UBound(.AutoLogFileName)
                        Select Case .AutoLogFileName(i)
                            Case eAutoLogFileOpts.File : TempName += ""
                            Case eAutoLogFileOpts.DateTime : TempName += Now
                            Case eAutoLogFileOpts.Operator : TempName += SysParams.OperatorID
                            Case eAutoLogFileOpts.TesterID : TempName += SysParams.TesterID
                            Case eAutoLogFileOpts.SpecID : TempName += SysParams.SpecID
                            Case eAutoLogFileOpts.LotID : TempName += SysParams.LotID
                        End Select
                    Next i
                    ' Spaces, colons and slashes are stripped so DateTime and ID text can form a
                    ' file name, for example "AB 12" becomes "AB12". If every part is empty, the
                    ' name "0" is used.
                    TempName = TempName.Replace(" ", "")
                    TempName = TempName.Replace(":", "")
                    TempName = TempName.Replace("/", "")
                    If TempName = "" Then TempName = "0"
                    .LogFileName = GetLogFileInitDir() + "\" + TempName
                    OpenLogFile(.LogFileName)
                ElseIf .LogFileName <> "" And (.LogStatistics Or .LogRawResults Or .LogRawData) Then
                    If OptParams.LogFileStatus <> LOGFILEOPEN Then   ' this is needed to avoid the App Crash( CSC *)
                        OpenLogFile((OptParams.LogFileName))
                    End If
                End If

            End With 'OptParams

            '* Update device detection
            MechDriver.HookEvents(True)

            OptParams.VerifyLogPath()

            ADOUtils.SetXMLitem(AppDataPath + "\quasi.xml", "Setups", "SelectedSetup", SetupFileName)
            Return OpenSetupFile
        Catch ex As Exception
            '+ This causes a problem sometimes in a race condition at the VB level with end if. 
            '+ Should research it more. Not sure if this is appropriate error fix for it  
            ExceptionHandler(SubName, ex, ErrModID)
            OpenSetupFile = ""
        Finally
            ' These steps run even on an early exit or an exception, so OpenSetupFileTerminate is
            ' always raised and polling is always restored.
            Cursor.Current = Cursors.Default
            OpeningSetupFile = False
            RaiseEvent OpenSetupFileTerminate(FileName)

            RemoveGhostTests()
            NotifyTestUpdate()
            HOptManager.PausePollingFlag = PauseStatus 'Return to previous state after completed loading

        End Try

    End Function


    '_______________________________________________________________________________________
    'Sub: CreateSetupFile

    Public Sub CreateSetupFile(ByRef FileName As String)
        ' A new setup starts as a copy of the quasi2k.mda template and is then opened like any
        ' other file.
        FileCopy(AppDataPath & "\quasi2k.mda", FileName)
        OpenSetupFile(FileName)
    End Sub

#End Region


#End Region


End Class

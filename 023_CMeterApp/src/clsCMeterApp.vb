' Hosts a capacitance and resistance meter test inside the Quasi97 tester as an add-in.
' Application.Initialize2 binds the shared qst object, finds the CMeter hardware option or offers
' to add it, and keeps its hardware in the shared CMeterHDW. It then synchronizes the CMeter.mda
' database with the setup file and registers clsCTest and clsCTestHd by their SharedTestID;
' Dispose unregisters both and clears those references. clsCTest keeps one MeasItem per channel
' and saves and loads its settings and channel bitmasks through its OleDb connection. Its RunTest
' drives CMeterHDW, averaging capacitance readings into one results row per cycle. ResTimeout's
' setter and RunTest both dereference CMeterHDW, which Initialize2 fills in.
Imports Quasi97
Imports CMeterOpt
Imports System.Data.OleDb
Imports Quasi97.QSTCommon

Public Class Application
    Implements iAddin

    ''' <summary>
    ''' Appended to AppDataPath to name the add-in database that Initialize2 synchronizes with the
    ''' setup's temporary file.
    ''' </summary>
    Private Const MYDBASETABLE  As String = "\CMeter.mda"

    Dim RegisteredPeripheral As String

    ''' <summary>
    ''' Hardware option found by its "CMeter" function; only its GetHandle.Hardware is kept, in the
    ''' shared CMeterHDW that clsCTest reads.
    ''' </summary>
    Dim CMeterOpt As clsHardwareOption

    Public Property ModuleDescr As String = "CMeter Test" Implements iAddin.ModuleDescr
    Public Property ModuleID As String = "CMeterApp" Implements iAddin.ModuleID

    ''' <summary>
    ''' Assembly prefix for the class and control names given to RegisterTestClassNET, so the static
    ''' test becomes "CMeterApp.clsCTest" with control "CMeterApp.ucStatic".
    ''' </summary>
    Private AssyName As String = "CMeterApp"

    Public ReadOnly Property QuasiAddIn As Boolean Implements Quasi97.iAddin.QuasiAddIn
        Get
            Return True
        End Get
    End Property

    Public Sub Initialize2(ByRef qs As Quasi97.Application) Implements iAddin.Initialize2
        Try
            ' An existing qst is kept, so only the first application object passed in is used.
            If qst Is Nothing Then qst = qs

            Main()

            'We need to do some work here to access CMeterOpt
            Try
                ' A failed lookup is swallowed and leaves CMeterOpt Nothing, which leads into the
                ' offer to add the option below.
                CMeterOpt = qst.HOptionManager.GetPointerByFunctionNET("CMeter")
            Catch
            End Try

            If CMeterOpt Is Nothing Then
                ' Only a Yes answer adds the module CMeterOpt.clsHOption under function "CMeter"
                ' and repeats the lookup; any other answer leaves CMeterHDW Nothing.
                If MyMesgBox("Could not find CMeter Hardware Option. Do you wish to add CmeterOpt.clsHOption on this tester?", _
                                  MsgBoxStyle.Question Or MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore, "CMeterApp", False) = MsgBoxResult.Yes Then
                    qst.HOptionManager.AddModule("CMeterOpt.clsHOption", "", "CMeter", "0,1")
                    Try
                        CMeterOpt = qst.HOptionManager.GetPointerByFunctionNET("CMeter")
                    Catch
                        CMeterOpt = Nothing
                    End Try
                Else
                    CMeterHDW = Nothing
                End If
            End If

            ' The hardware is taken only when both the option and its handle exist; an exception
            ' here also leaves CMeterHDW Nothing instead of aborting the rest of initialization.
            Try
                If CMeterOpt IsNot Nothing Then
                    If CMeterOpt.GetHandle IsNot Nothing Then
                        CMeterHDW = CMeterOpt.GetHandle.Hardware
                    End If
                End If
            Catch
                CMeterHDW = Nothing
            End Try

            GetAppDataPath()
            ADOUtils.SynchronizeDatabases(AppDataPath + MYDBASETABLE, qst.QuasiParameters.SetupTmpFileName)

            ' Each test type is registered under its shared ID with a resource and a control name
            ' built from AssyName; Dispose unregisters the same two IDs.
            qst.QuasiParameters.RegisterTestClassNET(clsCTest.SharedTestID, AssyName, AssyName + ".clsCTest", My.Resources.ctest, AssyName + ".ucStatic")
            qst.QuasiParameters.RegisterTestClassNET(clsCTestHd.SharedTestID, AssyName, AssyName + ".clsCTestHd", My.Resources.CtestHd, AssyName + ".ucHead")

            ' Resets the flag whose negation RunTest passes to the reference-capacitor warning.
            VerifiedCalOnce = False

        Catch ex As Exception
            ExceptionHandler("CMeterApp:Initialize", ex, ModuleID)
        End Try
    End Sub


    ''' <summary>
    ''' Reports False, in step with the empty RunCustomStress and ValidateStressParam bodies below.
    ''' </summary>
    Public ReadOnly Property CustomStressSupport As Boolean Implements Quasi97.iAddin.CustomStressSupport
        Get
            Return False
        End Get
    End Property

    Public Sub RunCustomStress(sM As clsStress.StressMode, UniqueEventID As Short, ByRef EventParams As String) Implements iAddin.RunCustomStress

    End Sub

    Public Sub ValidateStressParam(eID As Short, ByRef ParamValue As String, ByRef RetValue As Boolean) Implements iAddin.ValidateStressParam

    End Sub

#Region " IDisposable Support "
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' disposedValue makes repeated calls do nothing; it is set even when disposing is False,
        ' though only the disposing path unregisters tests and clears references.
        If Not disposedValue Then
            If disposing Then
                Try
                    ' Unregistering by SharedTestID needs no test instance, and it has to come
                    ' before qst is cleared because qst is the route to QuasiParameters.
                    qst.QuasiParameters.UnregisterTestClass2(clsCTest.SharedTestID)
                    qst.QuasiParameters.UnregisterTestClass2(clsCTestHd.SharedTestID)

                    CMeterOpt = Nothing
                    CMeterHDW = Nothing
                    qst = Nothing
                Catch ex As Exception
                    ExceptionHandler("Dispose", ex, ModuleID)

                End Try

                MyBase.Finalize()
            End If
        End If

        disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region
End Class

''' <summary>
''' One measurement channel: its display name and whether RunTest measures it and StoreParameters
''' sets its bit in both masks.
''' </summary>
Public Class MeasItem
    Public Property Chan As String = ""
    Public Property Enable As Boolean = False
    Public Sub New()

    End Sub
    Public Sub New(ch As String, en As Boolean)
        Chan = ch
        Enable = en

    End Sub
End Class


Public Class clsCTest
    Inherits clsQSTTestNET

    Private Const ErrModID = "clsCTestHSA: "

#Region " Class Specific Parameters "
    ''' <summary>
    ''' Times the probe measurement in RunTest; the elapsed time decides how many capacitance
    ''' readings are averaged per cycle.
    ''' </summary>
    Private CapSW As New CStopWatchMM

    ''' <summary>
    ''' Optional stress run before the cycles and restored after them; its records follow this
    ''' test's database, setup and removal.
    ''' </summary>
    Public PreConditioning As clsStress = New clsStress With {.ID = "PreConditioning"}

    Private myTableName As String = "CMeter"

    ''' <summary>
    ''' Set by SetDBase and dropped by RemoveRecord; RestoreParameters and StoreParameters do
    ''' nothing while it is Nothing, and each opens and closes it itself.
    ''' </summary>
    Private dbPTR As OleDb.OleDbConnection

#End Region

#Region " Test Specific Parameters "
    Private mvarResTimeoutMs As Single = 1000

    Public Property ResTimeout As Single
        Get
            Return mvarResTimeoutMs
        End Get
        Set(value As Single)
            ' Values outside the hardware's min..max are ignored; inside, the value snaps to the
            ' nearest of ResTimeoutSteps equal steps. With min 0, max 1000 and 10 steps, dr is 100
            ' and 340 gives CShort(3.4) = 3, so 300; CShort rounds halves to even, so 250 gives
            ' 200.
            Dim dr As Single
            If (value >= CMeterHDW.ResTimeoutMin And value <= CMeterHDW.ResTimeoutMax) Then
                dr = (CMeterHDW.ResTimeoutMax - CMeterHDW.ResTimeoutMin) / CMeterHDW.ResTimeoutSteps
                mvarResTimeoutMs = CShort((value - CMeterHDW.ResTimeoutMin) / dr) * dr + CMeterHDW.ResTimeoutMin
            End If
        End Set
    End Property

    Private mvarMaxResistance As Single = 200
    Public Property MaxResistance As Single
        Get
            Return mvarMaxResistance
        End Get
        Set(value As Single)
            ' Values below 200 are ignored, so this setter never lowers the limit under 200;
            ' RestoreParameters writes the field directly and skips this check.
            If value >= 200 Then mvarMaxResistance = value
        End Set
    End Property

    ''' <summary>
    ''' List position is the channel index used for result names, table columns and mask bits: item
    ''' n maps to bit 1 &lt;&lt; n.
    ''' </summary>
    Public MeasMask As New List(Of MeasItem)
    Public Property PlotMode As Short = 0
    Public Property DelayBetweenCycles As Short = 0

#End Region

#Region " Constructor and Destructor "

    Public Sub New()
        Try
            Cycles = 1

            MeasMask.Clear()
            MeasMask.Add(New MeasItem("CH 1", False))
            MeasMask.Add(New MeasItem("CH 2", False))

            ' This file's presence adds three channels, giving five; the count fixed here sizes
            ' result names, columns and masks everywhere else.
            If IO.File.Exists("C:\Diagnostics.txt") Then
                MeasMask.Add(New MeasItem("CH 3", False))
                MeasMask.Add(New MeasItem("CH 4", False))
                MeasMask.Add(New MeasItem("CH 5", False))
            End If

            For i As Integer = 0 To MeasMask.Count - 1
                ' Names are numbered from 1, so index 0 gives "Capacitance 1 (nF)"; RunTest's
                ' AddResult2 calls use the same strings.
                colResultNames.Add(New ResultName("Capacitance " & i + 1 & " (nF)") With {.HeadResult = False, .SystemResult = True})
                colResultNames.Add(New ResultName("Resistance " & i + 1 & " (MOhm)") With {.HeadResult = False, .SystemResult = True})
            Next

            ' Each second argument spells a property of this class as it stands, so the two must
            ' stay in step.
            colParameters.Add(New clsTestParam("Cycles", "Cycles", Me, Cycles.GetType))
            colParameters.Add(New clsTestParam("Cycle Delay (ms)", "DelayBetweenCycles", Me, DelayBetweenCycles.GetType, True, True))
            colParameters.Add(New clsTestParam("Timeout (ms)", "ResTimeout", Me, ResTimeout.GetType))

        Catch ex As Exception
            ExceptionHandler("New", ex, ErrModID)
        End Try
    End Sub

#End Region

#Region " Test Specific Implementations "

    Public Overrides Function CheckRecords(NewDBase As String) As List(Of Short)
        Return GenericCheckRecords(NewDBase, myTableName)
    End Function

    Public Overrides Sub ClearResults(Optional doRefreshPlot As Boolean = False)
        colResults.Clear()
        RaiseResultsCleared(doRefreshPlot)
    End Sub

    Public Overrides ReadOnly Property ContainsGraph As Short
        Get
            Return -1
        End Get
    End Property

    Public Overrides ReadOnly Property ContainsResultPerCycle As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property DualChannelCapable As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property FeatureVector As UInteger
        Get
            Return 123UI
        End Get
    End Property

    ''' <summary>
    ''' Clearing dbPTR makes later RestoreParameters and StoreParameters calls return at once until
    ''' SetDBase runs again.
    ''' </summary>
    Public Overrides Sub RemoveRecord()
        GenericRemoveRecord(dbPTR, myTableName)
        If PreConditioning IsNot Nothing Then PreConditioning.DeleteStressFromDB()
        dbPTR = Nothing
    End Sub

    Public Overrides ReadOnly Property TestNotAvailable As Boolean
        Get
            Return gTestNotAvailable(Me)
        End Get
    End Property

    ''' <summary>
    ''' Loads this setup's row, creating one that holds only Setup when none exists, then sets
    ''' cycles, plot mode, delay, resistance limit and channel enables, and last the pre-stress
    ''' settings; errors go to ExceptionHandler and Finally closes the connection.
    ''' </summary>
    Public Overrides Sub RestoreParameters()
        Dim dr As Short
        Dim cmdQ As OleDbCommand
        Dim dbReader As OleDbDataReader

        Try
            If dbPTR Is Nothing Then Exit Sub

            dbPTR.Open()
            cmdQ = New OleDbCommand("SELECT * FROM " & myTableName & " WHERE Setup=" & Setup)
            cmdQ.Connection = dbPTR
            cmdQ.ExecuteScalar()
            dbReader = cmdQ.ExecuteReader

            If Not dbReader.Read Then
                dbReader.Close()

                ' The reader is closed first because an OleDb connection can't run another command
                ' while a reader is open; the select then runs again to read the new row.
                Dim iCmdQ As New OleDbCommand("INSERT INTO " + myTableName + " (Setup) VALUES (" & Setup & ")", dbPTR)
                iCmdQ.ExecuteNonQuery()

                cmdQ.ExecuteNonQuery()
                dbReader = cmdQ.ExecuteReader
                dbReader.Read()

            End If

            If dbReader IsNot Nothing Then
                Cycles = dbReader("Cycles")
                PlotMode = dbReader("PlotMode")
                DelayBetweenCycles = dbReader("DelayBetweenCycles")
                mvarMaxResistance = dbReader("MaxRes")

                Dim rMask As Integer = dbReader("RMask")
                Dim CMask As Integer = dbReader("CMask")

                dr = 1
                For ch As Integer = 0 To MeasMask.Count - 1
                    ' A channel is on when its bit is set in either mask. With CMask 5 (binary
                    ' 101) and RMask 0, channels 0 and 2 are enabled and 1, 3 and 4 are off; the
                    ' nonzero And result converts to True.
                    MeasMask(ch).Enable = (CMask Or rMask) And (dr)
                    dr = dr << 1
                Next
            End If

            PreConditioning.RestoreParameters(TestID, Setup)

        Catch ex As Exception
            ExceptionHandler("RestoreParameters", ex, ErrModID)
        Finally
            If dbPTR IsNot Nothing AndAlso dbPTR.State <> ConnectionState.Closed Then dbPTR.Close()
        End Try
    End Sub


    ''' <summary>
    ''' Runs only on tester configuration 1 as a system-level test on head -1: builds one results
    ''' table with a row per cycle, optionally pre-stresses, probes the hardware to size averaging
    ''' and check the reference capacitor, then measures, grades, logs and restores the head.
    ''' </summary>
    Public Overrides Sub RunTest()
        Dim stp As New CStopWatchMM
        Dim Ch As Integer
        Dim MyRes As New ResultNet
        Dim UsePreStress As Boolean = False

        Dim HeadID As Short

        Try
            If qst.OptionsParameters.AutoClearResults Then ClearResults(True)

            ' Saved so Finally can put the head back after this test switches it to -1.
            HeadID = qst.QuasiParameters.CurrentHead

            Select Case qst.QSTHardware.TesterConfig
                Case 1
                    ' In production mode the test runs only when head -1 is already current;
                    ' otherwise it forces head -1 and asks for a new log header.
                    If qst.QuasiParameters.ProductionMode Then
                        If Not (qst.QuasiParameters.CurrentHead = -1) Then Exit Sub
                    Else
                        qst.QuasiParameters.CurrentHead = -1
                        RefreshLogHeader = True
                    End If
                Case Else
                    Exit Sub
            End Select

            Dim cap As Single
            Dim res As Single
            Dim errC As Short

            stp.Reset()

            qst.Normalization.InitTest2(TestID, -1)
            qst.Normalization.GetAdaptParam2(TestID, Setup, "", 0)

            SetStatusMessage("Running " & TestID)

            With MyRes.Data
                ' Columns are Sample # then a C and an R column per channel, so channel n's
                ' capacitance sits in column 1 + 2n and its resistance in 2 + 2n; channel 2 uses
                ' columns 5 and 6. The 0 default lets the cycle loop add readings onto an empty
                ' cell.
                .Columns.Clear()
                .Columns.Add("Sample #")
                For Ch = 0 To MeasMask.Count - 1
                    Dim dc As DataColumn
                    dc = .Columns.Add("C" & Ch + 1 & " (nF)", GetType(Single))
                    dc.DefaultValue = 0
                    dc = .Columns.Add("R" & Ch + 1 & " (MOhm)", GetType(Single))
                    dc.DefaultValue = 0
                Next
            End With

            ' Inserting at 0 keeps the newest result first, which is the index
            ' RaiseNewResultsAvailable reports below.
            colResults.Insert(0, MyRes)

            With MyRes
                .AddParameters(colParameters)

                ' Stress parameters are stored before the stress runs, and the strrestoreparams
                ' call after the cycle loop brings them back.
                If PreConditioning.HasEnabledStressItems Then
                    .AddStressParameters(PreConditioning, PreConditioning.ID)

                    PreConditioning.RunStress2(clsStress.StressMode.strStoreParams)
                    PreConditioning.RunStress2(clsStress.StressMode.strRunStress)

                    UsePreStress = True
                End If

                For Ch = 0 To MeasMask.Count - 1
                    .AddResult2("Capacitance " & Ch + 1 & " (nF)", 0, 1, True)
                    .AddResult2("Resistance " & Ch + 1 & " (MOhm)", 0, 1, True)
                Next
            End With

            Dim ChMask As Short = 1
            Dim NEch As Short = 0
            Dim resMask As Short = 0
            Dim CaptMask As Short = 0
            Dim cycT As Short
            Dim ik As Short

            Dim RefC_NF As Single
            Dim RefC_Err As Single

            ' Both masks get bit 1 << index for each enabled channel; with channels 0 and 2 on,
            ' both masks are 5 and NEch is 2.
            For Ch = 0 To MeasMask.Count - 1
                If MeasMask(Ch).Enable Then
                    resMask = resMask Or ChMask
                    CaptMask = CaptMask Or ChMask
                    NEch += 1
                End If
                ChMask = ChMask << 1
            Next

            ' The timeout reaches the hardware before the channel check, so it is applied even
            ' when the test stops for having no channel.
            CMeterHDW.ResTimeout = mvarResTimeoutMs

            If NEch = 0 Then
                MyMesgBox("Please select at least one channel.", MsgBoxStyle.OkOnly, "CMeterApp", False)
                Exit Sub
            End If

            CapSW.Reset()
            ' Probe of the selected channels plus bit 16, which is 1 << 4, the index read below as
            ' the reference capacitor; its duration sets cycT.
            CMeterHDW.StartMeasure(CaptMask Or 16, 0, 0)
            If CMeterHDW.Present Then CMeterHDW.LoadResultsNew()

            ' Sets how many capacitance readings are averaged per cycle from the time the probe
            ' measurement took. For example, with 2 channels and a 150 ms probe, 3 * 250 / 150
            ' gives 5 readings. Slower hardware gives fewer readings, never less than 1. A probe
            ' under 1 ms (no board answers) counts as 1 ms, so the count fits its Short.
            cycT = (NEch + 1) * 250.0F / Math.Max(CapSW.ElapsedTimems, 1)
            If cycT < 1 Then cycT = 1

            Dim ovLMask As Short = 0
            For Ch = 0 To MeasMask.Count - 1
                ' Comparison binds tighter than And, so a channel gets its bit in ovLMask when its
                ' raw probe reading is under 100 and it is selected; the mask goes to every later
                ' StartMeasure.
                If CMeterHDW.GetCapacitance(Ch, False) < 100 And CaptMask And (1 << Ch) Then
                    ovLMask = ovLMask Or (1 << (Ch And 15))
                End If
            Next

            ' Raw readings are divided by 1000 to give the nF values stored in the table.
            RefC_NF = CMeterHDW.GetCapacitance(4, False) / 1000
            RefC_Err = CMeterHDW.GetRefCapnF - RefC_NF

            ' Warns and sets an error code when the reading is over 2% off the stored reference:
            ' 10.3 nF against 10 nF gives |1 - 1.03| = 0.03. errC then replaces every C and R cell
            ' in all cycles.
            If CMeterHDW.Present And Math.Abs((1 - (RefC_NF / CMeterHDW.GetRefCapnF))) > 0.02 Then
                MyMesgBox("Reference capacitor value changed signficantly [" & Math.Round(RefC_NF, 3) & " vs " & _
                          Math.Round(CMeterHDW.GetRefCapnF, 3) & "]. The capacitance meter module may be broken. Please contact VELVOVO", _
                          MsgBoxStyle.OkCancel, "CMeterApp", Not VerifiedCalOnce)
                errC = ErrCodeInfo.eTestInfo.ettTestGradingError
            End If

            If MeasMask.Count < 4 Then CaptMask = CaptMask And (Not 16)

            ' Each cycle adds one row numbered from 1 and waits DelayBetweenCycles before every
            ' cycle but the first; AbortTest ends the loop before a new row.
            For cyc = 0 To Cycles - 1
                If cyc > 0 Then GTimer.WaitDoEvents(DelayBetweenCycles)
                If AbortTest Then Exit For

                Dim NR = MyRes.Data.Rows.Add((cyc + 1).ToString)

                CMeterHDW.StartMeasure(CaptMask, resMask, ovLMask)
                If CMeterHDW.Present Then
                    ' A failed load in this combined capacitance and resistance measurement ends
                    ' the whole cycle loop.
                    If Not CMeterHDW.LoadResultsNew Then Exit For
                End If

                For Ch = 0 To MeasMask.Count - 1
                    If CaptMask And 1 << Ch Then
                        cap = CMeterHDW.GetCapacitance(Ch, False) / 1000
                        NR(1 + Ch * 2) = CSng(NR(1 + Ch * 2)) + cap
                    End If

                    If resMask And (1 << Ch) Then
                        res = CMeterHDW.GetResistance(Ch)

                        ' Resistance is clamped: with a limit of 200, a reading of 350 or NaN
                        ' becomes 200 and -3 becomes 0.
                        If (mvarMaxResistance > 0 AndAlso Single.IsNaN(res)) Or res > mvarMaxResistance Then
                            res = mvarMaxResistance
                        End If

                        If (res < 0) Then res = 0
                        NR(1 + Ch * 2 + 1) = res
                    End If

                    If errC <> 0 Then NR(1 + Ch * 2 + 1) = errC

                Next

                ' Capacitance-only readings with resistance mask 0, so each cycle sums cycT
                ' readings in all; a failed load here ends only this inner loop.
                For ik = 2 To cycT
                    CMeterHDW.StartMeasure(CaptMask, 0, ovLMask)
                    If CMeterHDW.Present Then
                        If Not CMeterHDW.LoadResultsNew Then Exit For
                    End If

                    For Ch = 0 To MeasMask.Count - 1
                        If (CaptMask And 1 << Ch) Then
                            cap = CMeterHDW.GetCapacitance(Ch, False) / 1000
                            NR(1 + Ch * 2) = CSng(NR(1 + Ch * 2)) + cap
                        End If
                    Next

                Next

                If errC <> 0 Then
                    For Ch = 0 To MeasMask.Count - 1
                        NR(1 + Ch * 2) = errC
                    Next
                Else
                    For Ch = 0 To MeasMask.Count - 1
                        ' The summed capacitance becomes the mean: five readings of 2 nF sum to 10
                        ' and divide by cycT 5 to 2; unselected channels stay 0.
                        NR(1 + Ch * 2) = CSng(NR(1 + Ch * 2)) / cycT
                    Next
                End If

                ' Progress is the fraction done before this cycle: index 1 of 4 gives 0.25.
                qst.QstStatus.ProgressDual(Me) = CSng(1.0F * cyc / Cycles)

                RaiseNewDataAvailable(colResults.Count, 1 + PlotMode, cyc - 1, 0)

            Next

            If UsePreStress Then
                PreConditioning.RunStress2(clsStress.StressMode.strrestoreparams)
                UsePreStress = False
            End If

            MyRes.CalcStats2(True, 1)

            qst.Normalization.AddResultforRecordNET2(TestID, Setup, "", MyRes)
            qst.GradingParameters.GradeTestNet2(Me, 0)

            MyRes.AddInfo2(Me, stp.ElapsedTimems / 1000, qst.QuasiParameters.CurInfo)

            RaiseNewResultsAvailable(New Integer() {0})
            RaiseNewInfoAvailable()

            ' Results are logged only when the run was not aborted and not in production mode.
            If Not qst.QuasiParameters.AbortTest Then
                If Not qst.QuasiParameters.ProductionMode Then
                    qst.QuasiParameters.LogResults2(Me, 0, 1, 1, True)
                End If
            End If

        Catch ex As Exception
            ExceptionHandler(ErrModID & "RunTest", ex, ErrModID)
        Finally
            ' Finally also runs after each Exit Sub inside the Try, so HeadID is restored even
            ' when no channel was selected.
            If Not qst.QuasiParameters.ProductionMode And qst.QuasiParameters.CurrentHead = -1 Then qst.QuasiParameters.CurrentHead = HeadID
            qst.QstStatus.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' The pre-stress owner ID and setup are set before its SetDBase so they are in place when it
    ''' binds to the new database.
    ''' </summary>
    Public Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)
        GenericSetDBase(dbPTR, NewDBase)
        PreConditioning.OwnerTestID = TestID
        PreConditioning.OwnerSetupNumber = Setup
        PreConditioning.SetDBase(NewDBase, voidParam)
    End Sub

    ''' <summary>
    ''' Writes this setup's settings into its row, adding a blank row when the select finds none;
    ''' the bracket-quoting command builder supplies the update, and Update still runs if filling
    ''' the row failed.
    ''' </summary>
    Public Overrides Sub StoreParameters()
        If dbPTR Is Nothing Then Exit Sub

        Dim chanBit As Integer

        Dim dbDt As New DataTable
        Dim stAdapt As New OleDb.OleDbDataAdapter("SELECT * FROM " & myTableName & " WHERE Setup=" & Setup, dbPTR)
        Dim cmdBuilder As New OleDbCommandBuilder(stAdapt) With {.QuotePrefix = "[", .QuoteSuffix = "]"}

        Dim CMask As Integer
        Dim RMask As Integer

        Try
            dbPTR.Open()
            stAdapt.UpdateCommand = cmdBuilder.GetUpdateCommand

            If stAdapt.Fill(dbDt) = 0 Then dbDt.Rows.Add()
            chanBit = 1
            ' Both masks get the same bit per enabled channel because MeasItem has a single Enable
            ' flag; RestoreParameters ORs them back together.
            For Ch As Integer = 0 To MeasMask.Count - 1
                If MeasMask(Ch).Enable Then
                    CMask = CMask Or chanBit
                    RMask = RMask Or chanBit
                End If
                chanBit = chanBit << 1
            Next

            dbDt.Rows(0)("Setup") = Setup
            dbDt.Rows(0)("DelayBetweenCycles") = DelayBetweenCycles
            dbDt.Rows(0)("PlotMode") = PlotMode
            dbDt.Rows(0)("Cycles") = Cycles
            dbDt.Rows(0)("MaxRes") = mvarMaxResistance
            dbDt.Rows(0)("RMask") = RMask
            dbDt.Rows(0)("CMask") = CMask
        Catch ex As Exception
            ExceptionHandler("StoreParameters", ex, ErrModID)
        End Try

        Try
            stAdapt.Update(dbDt)
            PreConditioning.StoreParametersNew(TestID, Setup)
        Catch ex As Exception
            ExceptionHandler("StoreParameters2", ex, ErrModID)
        Finally
            If dbPTR.State <> ConnectionState.Closed Then dbPTR.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Colors cycle through VividColors by Ridx - 1, so with eight colors Ridx 1 and 9 share the
    ''' first.
    ''' </summary>
    Public Overrides Sub GetSeriesColor(Ridx As Integer, dataColIDX As Integer, ByRef cl As Color, ByRef LineType As Integer)
        cl = VividColors((Ridx - 1) Mod VividColors.Length)
        LineType = 9

    End Sub

#End Region

#Region " Module ID "
    ''' <summary>
    ''' Shared so Application can register and unregister the test without an instance; TestID
    ''' returns it, and the pre-stress calls receive it.
    ''' </summary>
    Public Shared SharedTestID As String = "CMeter"
    Public Overrides ReadOnly Property TestID As String
        Get
            Return SharedTestID
        End Get
    End Property

#End Region

End Class

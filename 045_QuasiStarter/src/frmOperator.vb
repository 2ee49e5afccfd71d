' Operator screen for a test station: the operator enters a lot ID, picks a recipe (.MDS file)
' from the recipe folder, chooses a log file and toggles a start button that launches a test run.
' Checking Start sets QSTEvents.Start, and gMain's notify-timer event sees it and calls PreRunTest
' once. PreRunTest validates, then calls PostPartID, which runs StartTest, which ends in PostRun.
' btnReadBias.Tag serves as a shared re-entrancy flag: while it holds "block", the button's
' CheckedChanged handler and the recipe SelectedIndexChanged handler ignore changes made by code.
' PreRunTestCalledOnce stops the timer from starting another run until StartButtonPush(False)
' clears it.
Imports System.IO
Imports Quasi97.clsSubModMain

Public Class frmOperator
    Const ErrModID As String = "frmOperator: "
    ''' <summary>
    ''' Tag values for btnReadBias: "block" silences the guarded event handlers, and the empty
    ''' string re-arms them.
    ''' </summary>
    Private Const BlockEventHandler As String = "block"
    Private Const UnblockEventHandler As String = ""
    ''' <summary>
    ''' Built once from the common documents folder and Manufacturer; RefreshOpInterface lists .MDS
    ''' files from here and cmbSpec opens recipes from here.
    ''' </summary>
    Public Shared RecipeFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\" & Manufacturer & "\Recipies"
    ''' <summary>
    ''' Used as the directory when the operator types a data file name without a path.
    ''' </summary>
    Public Shared LogfileFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\" & Manufacturer & "\Logfiles"

    Public WithEvents gMain As Quasi97.clsSubModMain
    Public WithEvents QSTEvents As Quasi97.QuasiCls
    ''' <summary>
    ''' Set when a timer-started run begins or when the operator aborts; only StartButtonPush(False)
    ''' clears it, so the timer cannot relaunch runs while Start stays true.
    ''' </summary>
    Private PreRunTestCalledOnce As Boolean = False

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Keeps gMain's client size equal to panel 1 when it resizes or the splitter moves; skipped
    ''' until gMain is assigned.
    ''' </summary>
    Private Sub splOverall_Resize() Handles splOverall.Resize, splOverall.SplitterMoved
        Try
            If Not gMain Is Nothing Then
                gMain.ClientHeight = splOverall.Panel1.ClientRectangle.Height
                gMain.ClientWidth = splOverall.Panel1.ClientRectangle.Width
            End If
        Catch ex As Exception
            Call ExceptionHandler("pnlMain ", ex, ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' Locks lot entry (text box and Submit disabled, End Lot enabled); with SECS/GEM active it
    ''' also posts the GEM_OFFLINE event.
    ''' </summary>
    Private Sub cmdSubmit_Click(sender As Object, e As EventArgs) Handles cmdSubmit.Click
        Try
            If qst.SECSGEMInterface Then
                sp.EventPost(GEMCEID.GEM_OFFLINE)
            End If
            txtID.Enabled = False
            cmdSubmit.Enabled = False
            btnEndLot.Enabled = True
        Catch ex As Exception
            Call ExceptionHandler("cmdSubmitLot ", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' The log file is closed before LOT_FINISHED is posted; lot entry is then re-enabled and the
    ''' End Lot button disabled.
    ''' </summary>
    Private Sub btnEndLot_Click(sender As Object, e As EventArgs) Handles btnEndLot.Click
        Try

            qst.QuasiParameters.CloseLogFile()
            If qst.SECSGEMInterface Then
                sp.EventPost(GEMCEID.LOT_FINISHED)
            End If
            txtID.Enabled = True
            cmdSubmit.Enabled = True
            txtID.Focus()
            btnEndLot.Enabled = False
        Catch ex As Exception
            Call ExceptionHandler("btnEndLog ", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Ignored while Tag is "block", which RefreshOpInterface sets when it preselects the current
    ''' recipe, so filling the list does not reopen the file. The tab control is re-enabled after
    ''' the Try even when opening fails.
    ''' </summary>
    Private Sub cmbSpec_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbSpec.SelectedIndexChanged
        Try
            If CStr(btnReadBias.Tag) = BlockEventHandler Then Exit Sub
            tbOpIntrf.Enabled = False

            ' Compares only file names, case-insensitively: choosing "abc.mds" while SetupFileName
            ' is "...\Recipies\ABC.MDS" gives equal names, so nothing is reopened.
            If cmbSpec.SelectedItem.toupper <> New FileInfo(qst.QuasiParameters.SetupFileName).Name.ToUpper Then
                Dim typedLotID As String = txtID.Text
                qst.QuasiParameters.OpenSetupFile(RecipeFolder & "\" & cmbSpec.SelectedItem)
                ' Written after opening, so the lot ID typed in the text box replaces the one the
                ' opened recipe leaves in SystemParameters and in the text box.
                qst.SystemParameters.LotID = typedLotID
                txtID.Text = typedLotID
                txtDataFile.Text = qst.OptionsParameters.LogFileName
            End If

        Catch ex As Exception
            Call ExceptionHandler("cmbSpec ", ex, ErrModID)
        End Try
        tbOpIntrf.Enabled = True
    End Sub

    ''' <summary>
    ''' Shows the setup selection form inside gMain and runs its File-Open command, giving a second
    ''' way to load a recipe besides the list.
    ''' </summary>
    Private Sub cmdSpecBrowse_Click(sender As Object, e As EventArgs) Handles cmdSpecBrowse.Click
        Dim frm As Form
        Try
            frm = qst.SpecialForm("frmSelectSetup")
            gMain.AdoptForm(frm)
            gMain.menuFileOpen()
            frm.Focus()
        Catch ex As Exception
            Call ExceptionHandler("cmdSpecBrowse ", ex, ErrModID)
        End Try
    End Sub
    '----------------------------------------------------------------
    'btnReadBias click routine
    '----------------------------------------------------------------
    Private Sub btnReadBias_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnReadBias.CheckedChanged
        ' Receives the previous pause state from PausePolling, so Finally restores that state
        ' instead of always resuming polling.
        Dim wasPaused As Boolean

        ' Guard against re-entry: StartButtonPush and the timer handler change the check state
        ' under "block", and those changes must not start another run.
        If CStr(btnReadBias.Tag) = BlockEventHandler Then Exit Sub

        Try
            ' StartButtonPush resets Tag to "" when it finishes, so this block covers only the
            ' steps up to that call; Finally clears it again.
            btnReadBias.Tag = BlockEventHandler
            'Pause Polling regardless of the state of Start button, because, 
            'we later turn-on laser to run a test, we need to disable polling timer,
            'so, there will be no I/O performed by timer ticks in parallel with test execution.
            btnReadBias.Enabled = False
            wasPaused = qst.HOptionManager.PausePolling(True)
            ' Read before the next line because a WinForms CheckBox in the Indeterminate state
            ' reports Checked as True, which would lose an unchecked request.
            Dim state As Boolean = btnReadBias.Checked
            btnReadBias.CheckState = CheckState.Indeterminate
            ' The notify-timer handler watches Start; setting it here is what eventually triggers
            ' PreRunTest.
            QSTEvents.Start = state
            StartButtonPush(QSTEvents.Start)

            'Added to try and force the start button text to change before the emission turns on
            If QSTEvents.ReadBias Then
                QSTEvents.CurrentHead = QSTEvents.CurrentHead 'This turns on the emission when you check start
            End If

        Catch ex As Exception
            Call ExceptionHandler("btnReadBias ", ex, ErrModID)
        Finally
            qst.HOptionManager.PausePolling(wasPaused)
            btnReadBias.Tag = ""
        End Try

    End Sub
    ''' <summary>
    ''' Mirrors the log file name chosen elsewhere into the data file box.
    ''' </summary>
    Private Sub QSTEvents_OpenLogFileTerminate(ByRef FileName As String) Handles QSTEvents.OpenLogFileTerminate
        txtDataFile.Text = FileName
    End Sub
    ''' <summary>
    ''' After any setup file opens, the recipe list is rebuilt and the log file name and lot ID are
    ''' taken from the loaded parameters.
    ''' </summary>
    Private Sub QSTEvents_OpenSetupFileTerminate(ByRef FileName As String) Handles QSTEvents.OpenSetupFileTerminate
        Try
            RefreshOpInterface()
            txtDataFile.Text = qst.OptionsParameters.LogFileName
            txtID.Text = qst.SystemParameters.LotID
        Catch Ex As Exception
            Call ExceptionHandler("qstEvents_OpenSetupTerminate", Ex, ErrModID)
        End Try

    End Sub
    ''' <summary>
    ''' Mirrors the hardware start/stop state onto the start button, but only while the form is
    ''' visible; Finally re-arms the Tag guard.
    ''' </summary>
    Private Sub QSTEvents_StartStopDeviceTerminate(ByRef state As Boolean) Handles QSTEvents.StartStopDeviceTerminate
        If Not qst Is Nothing Then
            If Me.Visible Then
                Dim qstHdw As Quasi97.clsSpiderHandler_II

                Try
                    qstHdw = qst.QSTHardware

                    If state Then
                        StartButtonPush(True)
                    Else
                        StartButtonPush(False)
                    End If
                Catch ex As Exception
                    Call ExceptionHandler("Hdw_RelaysSwitchChanged ", ex, ErrModID)
                Finally
                    btnReadBias.Tag = ""
                End Try

            End If
        End If
    End Sub
    ''' <summary>
    ''' Sets the button's look under "block" so assigning CheckState does not re-enter
    ''' btnReadBias_Change. Started disables the button and the tab control so the recipe and files
    ''' cannot change mid-run. Stopped re-enables them and clears PreRunTestCalledOnce, which lets
    ''' the timer launch the next run. Tag is always left as "" afterwards, even if the caller had
    ''' set "block".
    ''' </summary>
    Private Sub StartButtonPush(ByVal value As Boolean)
        btnReadBias.Tag = BlockEventHandler
        If value Then
            btnReadBias.CheckState = CheckState.Checked
            btnReadBias.Text = "STARTED"
            btnReadBias.ForeColor = Drawing.Color.Red
            btnReadBias.Enabled = False
            tbOpIntrf.Enabled = False
        Else
            btnReadBias.CheckState = CheckState.Unchecked
            btnReadBias.Text = "START"
            btnReadBias.ForeColor = Drawing.Color.Green
            btnReadBias.Enabled = True
            tbOpIntrf.Enabled = True
            PreRunTestCalledOnce = False
        End If
        btnReadBias.Tag = ""
    End Sub
    ''' <summary>
    ''' Marks the run aborted and sets PreRunTestCalledOnce so the timer cannot start another run;
    ''' Start is cleared only if it was set.
    ''' </summary>
    Private Sub btnAbortTest_Click(sender As Object, e As EventArgs) Handles btnAbortTest.Click
        Try
            QSTEvents.AbortTest = True
            PreRunTestCalledOnce = True
            If QSTEvents.Start Then
                QSTEvents.Start = False
            End If
        Catch ex As Exception
            Call ExceptionHandler("btnAbortTest ", ex, ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' On each tick, copies Start onto the button (guarded), then may run PreRunTest synchronously.
    ''' ResetAutoRunTest is held True during that call as an in-progress flag and reset in Finally.
    ''' The outer Catch discards errors without reporting them.
    ''' </summary>
    Private Sub gMain_evNotifyTimerTerminate() Handles gMain.evNotifyTimerTerminate
        If Not gMain Is Nothing Then
            Try
                If Not Me.Visible Then Exit Sub
                btnReadBias.Tag = BlockEventHandler
                btnReadBias.Checked = CBool(QSTEvents.Start)
                btnReadBias.Tag = ""

                ' Trace: Start=True, ResetAutoRunTest=False and PreRunTestCalledOnce=False lead to
                ' a run. If PreRunTest cancels, Start stays True but the flag is True, so later
                ' ticks exit until the button is reset.
                If Not (QSTEvents.ResetAutoRunTest) And CBool(QSTEvents.Start) Then
                    If PreRunTestCalledOnce Then
                        Exit Sub
                    End If

                    QSTEvents.ResetAutoRunTest = True
                    Try
                        Try
                            PreRunTestCalledOnce = True
                            PreRunTest()
                        Catch ex As Exception
                            Call ExceptionHandler("evNotifyTimer", ex, ErrModID)
                        End Try
                    Finally
                        QSTEvents.ResetAutoRunTest = False
                    End Try
                End If

            Catch err As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Checks in order and acts on the first matching case only: no test selected, no heads (an
    ''' upper bound of -1 means an empty list), bias switch off (operator may continue), then
    ''' statistics logging. When logging is on but the log path does not verify, a log file is
    ''' created and AbortTest is left unchanged, so the run proceeds only if it was already False.
    ''' </summary>
    Public Sub PreRunTest()
        Dim cancel As Boolean

        'Delegate {Start}ing process to PostPartID rotuine,
        'which will be called either after Part IDs are 
        'verified in PartID tab or on Keyboard entry.

        Try
            If gMain.CurTestNet Is Nothing Then
                qst.UserMsgBox("No Test selected", MsgBoxStyle.OkOnly, My.Application.Info.Title, 0)
                cancel = True
            ElseIf qst.DesignatorsParameters.HdSerNumber.Upperbound(1) = -1 Then
                qst.UserMsgBox("No Heads selected", MsgBoxStyle.OkOnly, My.Application.Info.Title, 0)
                cancel = True
            ElseIf Not qst.QSTHardware.BiasSwitch Then
                Dim msgResult As Integer
                msgResult = qst.UserMsgBox("Bias Switch is off, do you want to continue?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Application.Info.Title, 0)
                If msgResult = MsgBoxResult.No Then
                    cancel = True
                Else
                    QSTEvents.AbortTest = False
                End If
            ElseIf qst.OptionsParameters.LogStatistics Then
                If Not qst.OptionsParameters.VerifyLogPath Then
                    QSTEvents.CreateLogFile()
                Else
                    QSTEvents.AbortTest = False
                End If
            Else
                QSTEvents.AbortTest = False
            End If
        Catch ex As Exception
            Call ExceptionHandler("PreRunTest ", ex, ErrModID)
        End Try

        ' An exception in the checks leaves cancel False, so the outcome then depends only on
        ' AbortTest.
        If Not cancel And Not QSTEvents.AbortTest Then
            btnReadBias.Enabled = False
            PostPartID()
        End If
    End Sub
    ''' <summary>
    ''' Runs after every StartTest, even when StartTest failed. It resets the start button only when
    ''' CheckFeatureBit(&amp;H10) is true, re-enables the sensors that PostPartID turned off, clears
    ''' status and ends the IntheRunTest state.
    ''' </summary>
    Public Sub PostRun()
        If qst.QSTHardware.CheckFeatureBit(&H10) Then
            StartButtonPush(False)
        End If
        qst.QSTHardware.SensorsEnabled = True
        qst.QstStatus.ClearStatus()
        gMain.IntheRunTest = False
    End Sub
    ''' <summary>
    ''' A current test of type clsQSTTestNET runs through TestShell.RunTestNET. Otherwise the first
    ''' legacy shell whose TestPtr is the same object runs, and nothing runs if none matches.
    ''' Adaptive variables are reset first unless reuse is enabled.
    ''' </summary>
    Public Sub StartTest()
        Dim tls As TestShell
        Dim cTestNet As clsQSTTestNET

        Try
            cTestNet = TryCast(gMain.CurTestNet, clsQSTTestNET)
            'Reset Adaptive points at start of lot (in PostPartId) when flag is FALSE.
            If cTestNet IsNot Nothing Then
                If Not qst.OptionsParameters.AdaptiveEngReuseExisting Then qst.Normalization.ResetAdaptivevars()
                TestShell.RunTestNET(cTestNet)
            Else
                For Each tls In QSTEvents.TestListLegacy.Values
                    If gMain.CurTestNet Is tls.TestPtr Then
                        'Reset Adaptive points at start of lot (in PostPartId) when flag is FALSE.
                        If Not qst.OptionsParameters.AdaptiveEngReuseExisting Then qst.Normalization.ResetAdaptivevars()
                        tls.RunTest()
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            Call ExceptionHandler("StartTest ", ex, ErrModID)
        End Try
        PostRun()
    End Sub
    ''' <summary>
    ''' Lets the operator create a new log file and shows its name; the tab control is re-enabled
    ''' even if creation fails.
    ''' </summary>
    Private Sub cmdSelectDataFile_Click(sender As Object, e As EventArgs) Handles cmdSelectDataFile.Click
        Try
            tbOpIntrf.Enabled = False
            qst.QuasiParameters.CreateLogFile()
            txtDataFile.Text = qst.OptionsParameters.LogFileName
        Catch ex As Exception
            Call ExceptionHandler("Select Log File ", ex, ErrModID)
        End Try
        tbOpIntrf.Enabled = True
    End Sub

    Private Sub cmdHandler_Click(sender As Object, e As EventArgs) Handles cmdHandler.Click
        Try
            qst.MechanicalDriver.ShowDeviceSetupMenu()
        Catch ex As Exception
            Call ExceptionHandler("Handler ", ex, ErrModID)
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the recipe list from RecipeFolder, matching the .MDS extension case-insensitively.
    ''' The entry is selected only when its full path equals SetupFileName exactly, so a path
    ''' differing only in case leaves nothing selected. A missing folder goes to the handler and
    ''' leaves the list empty.
    ''' </summary>
    Public Sub RefreshOpInterface()
        Dim RecipeName As String

        Try

            cmbSpec.Items.Clear()
            RecipeName = qst.QuasiParameters.SetupFileName
            For Each str As String In System.IO.Directory.EnumerateFiles(RecipeFolder)
                Dim f As New FileInfo(str)
                If f.Extension.ToUpper = ".MDS" Then
                    cmbSpec.Items.Add(f.Name)
                    If f.FullName = RecipeName Then
                        btnReadBias.Tag = BlockEventHandler
                        cmbSpec.SelectedIndex = cmbSpec.Items.Count - 1
                        btnReadBias.Tag = ""
                    End If
                End If
            Next
            txtDataFile.Text = qst.OptionsParameters.LogFileName
        Catch ex As Exception
            Call ExceptionHandler("RefreshOpInterface", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Each time the form is shown, gMain's size is resynchronised, the recipe list is refreshed
    ''' and the lot ID is reloaded.
    ''' </summary>
    Private Sub frmOperator_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged

        If CType(sender, Control).Visible Then
            Try

                gMain.ClientHeight = splOverall.Panel1.ClientRectangle.Height
                gMain.ClientWidth = splOverall.Panel1.ClientRectangle.Width
                RefreshOpInterface()


                If Me.Visible Then
                    txtID.Text = qst.SystemParameters.LotID
                    If qst.OptionsParameters.PromptUserForPartId Then System.Windows.Forms.Application.DoEvents()

                End If

            Catch ex As Exception
                Call ExceptionHandler("frmOperator ", ex, ErrModID)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Enter applies the lot ID and submits it, the same as leaving the box and clicking Submit.
    ''' </summary>
    Private Sub txtLotNumber_KeyUp(sender As Object, e As KeyEventArgs) Handles txtID.KeyUp
        If e.KeyCode = Keys.Enter Then
            txtLotNumber_LostFocus(Nothing, Nothing)
            cmdSubmit_Click(Nothing, Nothing)
        End If

    End Sub
    ''' <summary>
    ''' The lot ID is stored only when PromptUserForPartId is on; with SECS/GEM it is also sent as
    ''' the LotID parameter.
    ''' </summary>
    Private Sub txtLotNumber_LostFocus(sender As Object, e As EventArgs) Handles txtID.LostFocus
        Try
            If qst Is Nothing Then Exit Sub
            If qst.OptionsParameters.PromptUserForPartId Then
                If qst.SECSGEMInterface Then
                    sp.ParameterSet(ParamID.LotID, txtID.Text)
                End If
                qst.SystemParameters.LotID = txtID.Text
            End If
        Catch ex As Exception
            Call ExceptionHandler("cmdSubmitLot ", ex, ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' "run1.txt" opens LogfileFolder\run1.txt, while "D:\data\run1.txt" is used as typed.
    ''' </summary>
    Private Sub txtDataFile_LostFocus(sender As Object, e As EventArgs) Handles txtDataFile.LostFocus
        Try
            Dim f As String = txtDataFile.Text
            'Assume user wants to write to LogFile folder if don't specify path.
            If Path.GetDirectoryName(f) <> "" Then qst.QuasiParameters.OpenLogFile(f) Else qst.QuasiParameters.OpenLogFile(LogfileFolder & "\" & f)
        Catch ex As Exception
            Call ExceptionHandler("txtdatafile", ex, ErrModID)
        End Try
    End Sub

    Private Sub PartIDToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PartIDToolStripMenuItem.Click

    End Sub
    ''' <summary>
    ''' Runs only if not aborted. Sets IntheRunTest (PostRun clears it), disables the summary and
    ''' cleaning UI, pushes part IDs to the lot and, when a test is selected, runs StartTest.
    ''' </summary>
    Private Sub PostPartID()
        Dim liveLaser As Boolean
        If Not QSTEvents.AbortTest Then
            gMain.IntheRunTest = True
            btnAbortTest.Focus()

            btnReadBias.Enabled = False

            'Set LotiD as it must be LotIdString took from
            'XML Setup file due to different CrLf representation
            'with TextBox
            qst.SystemParameters.LotID = txtID.Text
            gMain.EnableUIComponents(eUIComp.ucSummary, False)
            gMain.EnableUIComponents(eUIComp.ucMinCleaning, False)
            'Post Multi PartID to Lot controls
            If Not fPartID Is Nothing Then
                fPartID.PopPartID()
                If qst.OptionsParameters.PromptUserForPartId Then ShowPartID(True)
            End If
            'check if there is no any active test to run and Test program is not there
            If gMain.CurTestNet Is Nothing Then
                'no action takes place
            Else
                liveLaser = qst.QSTHardware.SensorsEnabled
                Try
                    ' Sensors are switched off for the run; PostRun sets them back to True.
                    qst.QSTHardware.SensorsEnabled = False
                    'Start Run Test in one shot
                    StartTest()
                Catch ex As Exception
                    Call ExceptionHandler("PostPartID ", ex, ErrModID)
                End Try

            End If
            ' Clearing Start ends the cycle, so the next timer tick does not start another run.
            QSTEvents.Start = False
        End If
    End Sub
    ''' <summary>
    ''' Switches between the Part ID and Lot tabs; when showing part IDs it optionally clears them
    ''' and rebinds the grid, then places the cursor in column 1 of the first row.
    ''' </summary>
    Public Sub ShowPartID(ByVal doshow As Boolean)
        Try
            If doshow Then
                tbPartID.SelectedTab = tabPartID
                If qst.OptionsParameters.ClearPartID Then
                    qst.DesignatorsParameters.ClearPartIDs()
                    DGVRebind(fPartID.grdPartID)
                End If


                If fPartID.grdPartID.Rows.Count >= 1 Then
                    fPartID.grdPartID.CurrentCell = fPartID.grdPartID.Rows(0).Cells(1)
                    fPartID.grdPartID.Select()
                End If
            Else
                tbPartID.SelectedTab = tabLot
            End If
        Catch Ex As Exception
            Call ExceptionHandler("ShowParTID", Ex, "ModMain")
        End Try
    End Sub
    Private Sub txtID_TextChanged(sender As Object, e As EventArgs) Handles txtID.TextChanged

    End Sub
    Private Sub fPartID_Load(sender As Object, e As EventArgs) Handles fPartID.Load
    End Sub
    ''' <summary>
    ''' When the part ID form reports ready and auto-start is enabled, checking the button runs
    ''' btnReadBias_Change exactly as an operator click would.
    ''' </summary>
    Private Sub fPartID_ReadyToStart() Handles fPartID.ReadyToStart
        If modMain.AutoStartPartIDKeyEnter Then
            btnReadBias.Checked = True
        End If
    End Sub
End Class

Imports System.Collections.Specialized
Imports Brabeto.SECS
Imports System.IO

Public Class ucGem
    ' Quasi GEM Compliance is by Core Service 11 (225302)
    '   No error processes which require Dynamic Alarms 1000-1003
    '   No filesystem and NO remote recipe operations. NO S7 at all!

    Private ErrModID As String = "ucGem"
    Public startupData As EquipStartupData = Nothing

    '' Remote Command Processing  only One has TCL procedure - to handle conversion from text arguments to 
    '' binary in response to "START".
    Public OperatorCommandLast As String = "power-up"
    Public ProcessCmds() As String = New String() {"select", "start", "stop", "reboot", "completed"}

    '' GEM Standard Variables, Data, and State Storage
    Public Event RemoteCtrlSelect(ByVal p1 As Boolean) 'tell toolview
    Public eventNames As New StringDictionary

    Public Enum RcmdAck
        Ok
        InvalidCommand
        CannotDoNow
        ParameterErr
        OkAsync
        AlreadyDesiredCondition
        RecipeDoesNotExist = 73
        InvalidRecipeData = 74
    End Enum
    Public Enum ProcessState
        INIT = 64
        IDLE = 65
        SETUP = 66
        [EXECUTING] = 67
        [PAUSED] = 68
    End Enum

    Private ProcessStatePrevious As ProcessState = ProcessState.INIT ' Host can read, enumerated by GEM standard SV 800
    Private ProcessStateCurrent As ProcessState = ProcessState.INIT  ' Host can read, enumerated by GEM standard SV 810

    Private ProcessRecipeName As String
    Private ProcessRecipePathname As String
    Private PPChangeName As String = Nothing
    Private PPChangeStatus As String = "2"
    Private ServerError As String = Nothing

#Region "LED and Label colors"
    '' Hope to achieve orthogonal operation of the status LEDs.
    '' and avoid confusion with the red-green pass/fail colors of Quasi
    '' due to simulating the failure mode of manual switches.
    Private Const ch_good As String = "n"
    Private Const ch_neutral As String = "n"
    Private Const ch_warn As String = "n" '"n" lamp in Webdings font
    Private Const ch_bad As String = "r" ' "r" lamp

    Private frmGemConfig As ConfigureDialog
    Public clr_good As Color = Color.Lime ' lamp switches are dark green and neon green 
    Public clr_neutral As Color = Color.Gray
    Public clr_bad As Color = Color.Red '' the 'bad' ON color red for equipment states
    Public clr_warn As Color = Color.Gold
#End Region

    Public winWidthInitial As Integer
    Private BlockClickEvent As Boolean

    '' Infrastructure Needed.
    Public Sub OutputAppend(ByVal text As String)
        Dim t As Date = Now.ToLocalTime
        Dim tss As String = t.ToString("HH:mm:ss.fff")
        lbInfo.BeginUpdate()
        Me.lbInfo.Items.Insert(0, (tss & " " & text))
        Do While lbInfo.Items.Count > 1200
            lbInfo.Items.RemoveAt(1200)
        Loop
        lbInfo.EndUpdate()
    End Sub

    Public hardwareAlarms As New Dictionary(Of Integer, String)

    Public Sub AddMyAlarms()
        sp.AlarmsShareEvents = True
        hardwareAlarms.Clear()
        sp.AlarmAdd(1000, "Recipe Error")
        Dim mtiList = qst.HOptionManager.ModuleList
        For i = 0 To mtiList.Count - 1
            If mtiList(i).eEnable Then
                Dim fx() As String = mtiList(i).eFunctions.Split(","c)
                hardwareAlarms.Add(1001 + i, fx(0) & " HDW Alarm")
                sp.AlarmAdd(1001 + i, hardwareAlarms(1001 + i))
            End If
        Next
    End Sub


    Public Sub secsPortInitialization()
        If System.Threading.Thread.CurrentThread.Name = "" Then System.Threading.Thread.CurrentThread.Name = "Gui"

        sp = New SecsPort("Quasi97_SECS", "TOOLGROUP")
        '' set the appropriate SOFTREV, MDLN, orther items.
        sp.SOFTREV = qst.AppVersion
        sp.MDLN = qst.QSTHardware.HardwareModel   ' format is TTTT-SSSSSSSS
        startupData = SecsPort.StartupLoad(sp.Name)
        sp.StartupRestore(startupData)

        AddHandler sp.ServerError, AddressOf sp_ServerError
        AddHandler sp.StateChange, AddressOf sp_StateChange
        AddHandler sp.ParameterChange, AddressOf sp_ParameterChange
        AddHandler sp.ServerDisconnected, AddressOf sp_DmhDisconnected
        AddHandler sp.SpoolingAlert, AddressOf sp_SpoolingAlert
        AddHandler sp.RemoteCommand, AddressOf sp_RemoteCommand
        AddHandler sp.VarValueRequest, AddressOf sp_VarValueRequest  '' implements SP.dll-managed Status Variable value retrieval. 
        Dim bTrue As Boolean = True
        sp.VariableMethodSet(650, bTrue)  ''CMD_SRC method.

        ''If enable this remember to call startupLoad AFTER the Quasi.xml file brings in the DataSet ETC symbols.
        sp.VariableMethodSet(700, bTrue)
        sp.VariableMethodSet(710, bTrue)
        sp.VariableMethodSet(720, bTrue)

        sp.VariableMethodSet(800, bTrue)
        sp.VariableMethodSet(810, bTrue)

        AddMyAlarms()
        sp.useS13 = False
        If Not sp.useS13 Then
            ' Set disable Datset Equipment Constants which would allow inappropriate host S2 access to recipes.
            SecsPort.ServerSQLCmd("UPDATE ei_variable SET varclass='DISABLED' WHERE spname='" & sp.Name & "' and varname like 'DataSet%'")
            ' Signify inappropriate to rename! and Inhibit the classic upload Event (EventID=1) which implies file system remote activity!
            SecsPort.ServerSQLCmd("delete from ei_event where spname='" & sp.Name & "' and eventname like 'Upload%'")
        End If

        SecsPort.ServerSQLCmd("update ei_variable set varclass='DISABLED' where spname='" & sp.Name & "' and (varname='LimitVariable' or varname='EventLimit' or varname='TransitionType')")
        SecsPort.ServerSQLCmd("update ei_event_dvvals set varnames='' where eventname='*limit'")
        SecsPort.ServerSQLCmd("update ei_variable set varclass='DISABLED' where spname='" & sp.Name & "' and (varname like 'RcpChange%' or varname='RcpExecName')")
        ' Signify inappropriate as Available for download and reselect command.
        SecsPort.ServerSQLCmd("delete from ei_event where spname='" & sp.Name & "' and eventname like 'ExecutionRecipe%'")

        ' Straightforward use of GEM standard "station, stage, block" description of component location
        ' rename SV varclass to SV if working by hand.
        SecsPort.ServerSQLCmd("UPDATE ei_variable SET varclass='SV' WHERE spname='" & sp.Name & "' AND (varname='LocationID')")

        sp.MessageTypeRemove(10, 3)  '' Remove Text Display Messages, SendLine is OK if no GUI needs to see!
        sp.MessageTypeRemove(10, 5)  '' Terminal display required GUI.
        sp.MessageTypeRemove(2, 21) ' Don't let host get/put internal files.
        sp.MessageTypeRemove(2, 49) ' Don't let host start work on the file system

        sp.EventAdd(EventTypeCEID.EngineerLogin.ToString, 5000, True, "Engineer Login")
        sp.EventAdd(EventTypeCEID.OperatorLogin.ToString, 5001, True, "Operator Login")
        sp.EventAdd(GEMCEID.GEM_OFFLINE.ToString, GEMCEID.GEM_OFFLINE, True, "GEM Offline")
        sp.EventAdd(GEMCEID.LOT_FINISHED.ToString, GEMCEID.LOT_FINISHED, True, "Lot Finished")

        ' Report Process Parameters (read-only Equipment Constants)
        sp.ParameterAdd(ParamID.LotID, ParamID.LotID.ToString, "Lot ID", "A:80", "", "", "", "", "")
        sp.ParameterAdd(ParamID.TesterID, ParamID.TesterID.ToString, "Tester ID", "A:80", "", "", "", "", "")
        sp.ParameterAdd(ParamID.SpecID, ParamID.SpecID.ToString, "Spec ID", "A:80", "", "", "", "", "")
        sp.ParameterAdd(ParamID.OperatorID, ParamID.OperatorID.ToString, "Operator ID", "A:80", "", "", "", "", "")
        sp.ParameterAdd(ParamID.DataLogFile, ParamID.DataLogFile.ToString, "Data Log File", "A:255", "", "", "", "", "")
        sp.ParameterAdd(ParamID.DataLogEnable, ParamID.DataLogEnable.ToString, "Data Log Enable", "TF", "0", "0", "1", "1", "")
        sp.ParameterAdd(ParamID.HandlerDeviceMap, ParamID.HandlerDeviceMap.ToString, "Handler Setup", "A:255", "", "", "", "", "")

        ' Status Variables
        sp.VariableAdd((3001), (VarID.HDWAlarmSetDescr.ToString), "Hardware Option Alarm Information", "SV", "A:80", Nothing, "", "")
        sp.VariableAdd((3002), (VarID.HDWAlarmResetDescr.ToString), "Hardware Option Alarm Recover Information", "SV", "A:80", Nothing, "", "")
        sp.VariableAdd((3003), (VarID.HandlerDeviceMaps.ToString), "Handler Device Map List", "SV", "L", Nothing, "{A Hello}", "")
        sp.VariableMethodSet((3003), bTrue) ''VarValueRequest implemented.

        ' Initialize Values of Query-able GEM-standard Variables, ECV Configuration and SVs containing important decisions flags
        sp.RecipeDirectory = ProcessRecipeDir()
        sp.RecipesAreBinary = True

        EventNamesQuery()    '' initialize the eventNames dictionary for EventReportSend event logging

        cbOnlineIntent.Checked = sp.ControlIntentOnline
        cbRemote.Checked = sp.ControlModeRemote

        ProcessStateAnnounceChange(ProcessState.IDLE)

        sp.ParameterSet(ParamID.LotID, qst.SystemParameters.LotID)
        sp.ParameterSet(ParamID.TesterID, qst.SystemParameters.TesterID)
        sp.ParameterSet(ParamID.SpecID, qst.SystemParameters.SpecID)
        sp.ParameterSet(ParamID.OperatorID, qst.SystemParameters.OperatorID)
        sp.ParameterSet(ParamID.DataLogFile, qst.OptionsParameters.LogFileName)
        sp.ParameterSet(ParamID.DataLogEnable, qst.OptionsParameters.LogStatistics.ToString) ' "0 (false)" is not same as Empty String
        sp.ParameterSet(ParamID.HandlerDeviceMap, qst.MechanicalDriver.CurrentDeviceMap)
        cbCommEnable.Checked = startupData.commEnable

        ' Step Enabled must be set last for final state sensing since listening thread could be triggered by host behavior as soon as enabled! 
    End Sub

    ''
    ' Open placemarker until dialog is created and configured.
    ''
    Private Sub bConfigure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bConfigure.Click
        Try
            If frmGemConfig Is Nothing OrElse frmGemConfig.IsDisposed Then frmGemConfig = New ConfigureDialog(sp, False)
            qst.GetMainModNew.AdoptForm(frmGemConfig)
            frmGemConfig.Show()
            frmGemConfig.Activate()
        Catch ex As Exception
            ExceptionHandler("bConfigure_Click ", ex, ErrModID)
        End Try
    End Sub

    Public Sub ConfigurationEditApply(ByVal esd As EquipStartupData)
        '' called in case there is any need to retain logic or state.
        '' editor automatically re-queries the GEM properties via request from server
        '' to edit values.
        Dim fireWallOkay As Boolean = True
        Dim lostConnection As Boolean = False

        OutputAppend("Edited properties are being applied to the current connection.")
        If (esd.hsmsPassive Xor sp.HsmsPassive) Then
            lostConnection = True
        End If
        If (esd.hsmsPort <> sp.HsmsPort) Then
            If (esd.hsmsPassive) Then
                fireWallOkay = False
                OutputAppend("Changing the HSMS Port may require re-configuring the Windows Firewall.")
            End If
            lostConnection = True
        End If
        If fireWallOkay Then
            OutputAppend("If not able to communicate, the Windows Firewall may need disabling or configuring.")
        End If
        If (Not esd.hsmsPassive) And (esd.hsmsHost <> sp.HsmsHost) Then
            lostConnection = True
        End If
        If Not sp.CommIsEnabled Then lostConnection = False  '' don't momentarily disable and then re-enable
        If lostConnection Then
            OutputAppend("Disabling communication to apply changes.")
            cbCommEnable.Checked = False
            sp.StartupRestore(esd)
        Else
            '' apply instantly all the parameters that don't affect connection or require restart.
            sp.T3 = esd.T3   '' All that is done in the SecsPort code is to reset the times. 
            sp.T5 = esd.T5
            sp.T6 = esd.T6
            sp.T7 = esd.T7
            sp.DEVID = esd.deviceID
            sp.SetTraceSaving(esd.isSaved, esd.isCompressed, esd.traceMax, esd.traceDir, esd.traceZipCmd)
        End If
        cbRemote.Checked = esd.controlModeRemote
        cbOnlineIntent.Checked = esd.controlIntentOnline
        cbCommEnable.Checked = esd.commEnable
    End Sub

    Public Sub EventNamesQuery()
        Dim rcr As RcResult = sp.TclReplyRcResult("SQL {select CEID, eventname from ei_event where spname='" & sp.Name & "'}")
        If rcr.rc = 0 Then
            Dim fields() As String = sp.ListSplit(rcr.result)
            If fields.Length = 7 Then
                fields = sp.ListSplit(fields(6))
                For i = 0 To fields.Length - 1
                    Dim fields2() As String = sp.ListSplit(fields(i))
                    If Not fields2.Length = 2 Then Exit For
                    eventNames.Add(fields2(0), fields2(1))
                Next
            End If
        End If
    End Sub

    Private Sub cbCommEnable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbCommEnable.CheckedChanged
        If Not sp Is Nothing Then
            sp.CommIsEnabled = cbCommEnable.Checked
        End If
    End Sub
    Private Sub cbOnlineIntent_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbOnlineIntent.CheckedChanged
        ' cbOnlineIntent.Checked ? ON-LINE :Go OFF-LINE
        sp.ControlIntentOnline = cbOnlineIntent.Checked
    End Sub
    Private Sub cbRemote_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbRemote.CheckedChanged
        ' cbRemote.Checked ? REMOTE : LOCAL
        sp.ControlModeRemote = cbRemote.Checked
        RaiseEvent RemoteCtrlSelect(cbRemote.Checked) ' tell toolview can change lamp, Frame Caption
    End Sub

    '' --- minor support ---
    Private Sub bTracewin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bTracewin.Click
        sp.Tracewin(True, True)
    End Sub

    Private Sub bClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bClear.Click
        lbInfo.Items.Clear()
    End Sub

    Private Sub showTablesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles showTablesToolStripMenuItem.Click
        sp.DebugTableWindow(True)
    End Sub

    Private Sub hideTablesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles hideTablesToolStripMenuItem.Click
        sp.DebugTableWindow(False)
    End Sub

    Private Sub endSpoolingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles endSpoolingToolStripMenuItem.Click
        sp.SpoolStop()
        sp.SpoolPurge()
        If sp.ParameterGetByName("EnableSpooling").Equals("0") Then
            OutputAppend("Spooling is not enabled, ECV Parameter EnableSpooling is false.")
        Else
            OutputAppend("Spooling has ended until configured by the host using S2F43.")
            OutputAppend("Spooling can be disabled by setting ECV Parameter EnableSpooling false.")
        End If
    End Sub

    '' Access goes through main Quasi97.vb
    Private Sub hTMLSaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles hTMLSaveToolStripMenuItem.Click
        Dim msg As String
        Dim sb As New System.Text.StringBuilder
        sb.Append("This action saves an HTML file describing the Alarm types, Event types,")
        sb.Append(" and Variables of the SECS interface. ")
        sb.Append(" The format of the document allows cut-and-paste of the table data")
        sb.Append(" into the Brabeto Datahub SDK template SECS/GEM Reference Document. ")
        sb.Append(" Press Ok to generate the document.")
        msg = sb.ToString
        If MessageBox.Show(msg, "HTML SECS Configuration Save", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = Windows.Forms.DialogResult.OK Then
            Dim rcr As RcResult = sp.TclReplyRcResult("ei_html_save " & sp.Name)
            If rcr.rc = 0 Then
                msg = "HTML file written successfully: " & rcr.result
            Else
                msg = "Unexpected error: " & rcr.ToString
            End If
            OutputAppend(msg)
            MessageBox.Show(msg, "HTML SECS Configuration Save", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Function ProcessRecipeDir() As String
        ' $$$ NOTE WELL!   That the TestList Controls Top window is used to all selection of recipe
        Return frmOperator.RecipeFolder.Replace("\", "/")
    End Function

    Private Function IsInRecipeFolder(ByVal folder As String, ByVal rcpPath As String) As Boolean
        Try
            Dim baseFull As String = System.IO.Path.GetFullPath(folder & "/")
            Dim rcpFull As String = System.IO.Path.GetFullPath(rcpPath)
            Return rcpFull.StartsWith(baseFull, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ' Returns a ACK-ed zero for successful "start". Or a Communication standard error with !="0" ReturnCode: 
    Public Function ProcessStateSet(ByVal source As String, ByVal Command As String, ByVal RecipeOrNull As String) As Integer
        Dim ret As Integer = 0
        Dim RcpPath As String = Nothing
        Dim newProcessState As ProcessState

        '' domain check command.
        Command = Command.ToLower
        Dim GoodCommand As Boolean = False
        For Each GoodCmd In ProcessCmds
            If GoodCmd = Command Then
                GoodCommand = True
                Exit For
            End If
        Next
        If Command = "completed" And source <> "controller" Then GoodCommand = False  ' quasi will send PROCESS COMPLETED ('completed') up via GET-method
        If Not GoodCommand Then
            Return RcmdAck.InvalidCommand
        End If

        '' REMOTE control check.
        If Not (sp.ControlModeRemote) And source = "Host" Then
            Return RcmdAck.CannotDoNow
        End If

        '' check allowed state vs. state transition desired 
        Select Case ProcessStateCurrent
            Case ProcessState.INIT
                Return RcmdAck.CannotDoNow ' init will change it. this is the transient and watchdog state.
            Case ProcessState.IDLE
                If Not (Command = "select") Then
                    Return RcmdAck.CannotDoNow
                End If
            Case ProcessState.SETUP
                If Not ((Command = "select") Or (Command = "start") Or (Command = "resume")) Then
                    Return RcmdAck.CannotDoNow
                End If
            Case ProcessState.EXECUTING
                If Not ((Command = "stop") Or (Command = "pause") Or (Command = "abort") Or (Command = "completed")) Then
                    Return RcmdAck.CannotDoNow
                End If
        End Select

        If source = "UI" Then OperatorCommandLast = Command

        If Command = "select" Then
            If Not (RecipeOrNull = Nothing) Then
                newProcessState = ProcessState.SETUP
                RcpPath = ProcessRecipeDir() & "/" & RecipeOrNull
                If Not IsInRecipeFolder(ProcessRecipeDir(), RcpPath) OrElse Not File.Exists(RcpPath) Then
                    Return RcmdAck.RecipeDoesNotExist
                End If
                Dim newProcessRecipeName As Boolean = False
                If RcpPath <> ProcessRecipePathname Then
                    newProcessRecipeName = True
                    ProcessRecipeName = RecipeOrNull
                    ProcessRecipePathname = RcpPath
                End If
                If newProcessRecipeName Then
                    OutputAppend("ProcessRecipeName = " & ProcessRecipeName)
                    Dim RecipesFullPath As String = ProcessRecipeDir() & "/" & ProcessRecipeName
                    Dim RpcFullPath As String = RecipesFullPath.Replace("/", "\")
                    qst.QuasiParameters.OpenSetupFile(RpcFullPath) ''  Updates internal structure of Quasi via a lock.
                End If
                sp.EventPost(4040)
            Else
                ProcessRecipeName = Nothing
                ProcessRecipePathname = Nothing
                OutputAppend("ProcessRecipeName set to null.")
                newProcessState = ProcessState.IDLE
            End If
        ElseIf Command = "start" Or Command = "resume" Then
            newProcessState = ProcessState.EXECUTING
            sp.VariableSetByName("PPUsedName", ProcessRecipeName)
            qst.QuasiParameters.Start = True
        ElseIf Command = "stop" Or Command = "abort" Then
            newProcessState = ProcessState.SETUP
            '' Host cnan always RE-select and RE-start.  Does GEM say anything about PP-RESELECT in the absense of PP-Select ?
            '' as when the "selected" process program name has already been completed.
            UserMsgBox("Test aborted through SECS/GEM", MsgBoxStyle.OkOnly, "Quasi 97", 0)
            qst.QuasiParameters.AbortTest = True
        ElseIf Command = "completed" Then
            newProcessState = ProcessState.SETUP
            qst.QuasiParameters.CloseLogFile()
        End If

        ProcessStateAnnounceChange(newProcessState, Command)
        OutputAppend("Process State is " & newProcessState.ToString)
        If Command = "select" Or Command = "completed" Then
            Return RcmdAck.Ok ' "0" as acknowledge Success "done" , it is the event not ack which GEM says selects and completes is.
        End If

        OutputAppend("Performing Process Action command " & Command)
        '' Set RC by copy from standard.
        Return RcmdAck.Ok ' "0"  
    End Function

    Public Sub ProcessStateAnnounceChange(ByVal newState As ProcessState, Optional ByVal cmd As String = "")
        Dim eventID As EventTypeCEID = 0
        If (Not sp Is Nothing) Then
            ProcessStatePrevious = ProcessStateCurrent
            ProcessStateCurrent = newState
            If cmd = "start" Then
                eventID = EventTypeCEID.ProcessStarted
            ElseIf cmd = "completed" Then
                eventID = EventTypeCEID.ProcessCompleted
            ElseIf cmd = "stop" Then
                eventID = EventTypeCEID.ProcessStopped
            End If

            If Not eventID = Nothing Then
                sp.EventPost(eventID)
            End If
            sp.EventPost(4050)
        End If
    End Sub

#Region "SP Handlers"
    Private Sub sp_DmhDisconnected(ByVal sender As Object, ByVal e As EventArgs)
        MessageBox.Show("The SECS Server Exited - Did you kill it? Normal Operation is not Possible. This program will now exit.", "SECS Server Exited", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Me.Dispose()
    End Sub

    '' remember that this gets a callback on startup for every variable where value is not null.
    '' Sets appropriate state according to GEM standard variable, Group Defines, and ECV constants. 
    Private Sub sp_ParameterChange(ByVal sender As Object, ByVal e As ValueChangeEventArgs)
        If sp Is Nothing Or qst Is Nothing Then Exit Sub
        Select Case e.varname
            Case ParamID.LotID.ToString
                qst.SystemParameters.LotID = e.newvalue
            Case ParamID.TesterID.ToString
                qst.SystemParameters.TesterID = e.newvalue
            Case ParamID.SpecID.ToString
                qst.SystemParameters.SpecID = e.newvalue
            Case ParamID.OperatorID.ToString
                qst.SystemParameters.OperatorID = e.newvalue
            Case ParamID.DataLogFile.ToString
                If System.IO.Path.GetDirectoryName(e.newvalue) = "" Then   ' e.g. if no path name is specified.
                    qst.QuasiParameters.OpenLogFile(frmOperator.LogfileFolder & "\" & e.newvalue)
                Else
                    qst.QuasiParameters.OpenLogFile(e.newvalue)
                End If
            Case ParamID.DataLogEnable.ToString
                qst.OptionsParameters.LogStatistics = e.newvalue
            Case ParamID.HandlerDeviceMap.ToString
                qst.MechanicalDriver.CurrentDeviceMap = e.newvalue
        End Select
        OutputAppend("SECS ECV ParameterChange " & e.varname & "=" & e.newvalue)
    End Sub

    Private Sub sp_RemoteCommand(ByVal sender As Object, ByVal e As RemoteCommandEventArgs)
        Dim fields() As String
        Dim source As String = "Host"
        Dim rc As Integer
        Dim replyWanted As Boolean = e.replyWanted
        Dim cmd As String = e.rcmd.ToLower
        If (cmd = "pp-select" Or cmd = "ppselect" Or cmd = "pp_select") Then cmd = "select"

        '' SemiExpert objects to Remote Commands "PP-SELECT" and others take parameters, 
        '' thus do not allow proper dispatching.  This interface wants the TCL command to be simple first toke
        '' with action like select/start/pause etc.

        If e.[function] = 41 Then
            ' Parse first word from tail as command verb.
            Dim ReplyE As New Text.StringBuilder 'TCL Readable response
            fields = sp.ListSplit(e.TsnCmdArgs)
            If (Not fields.Length = 1) And (Not fields.Length = 2) Then
                sp.SendS9(7, e.header) ' S9 error not binary of right number of parameters.
                Return
            Else
                If (Not cmd = "select") And (Not fields.Length = 1) Then
                    sp.SendS9(7, e.header) ' S9 error not binary of right number of parameters.
                    Return
                End If
            End If
            ' Check the fields as list of List of length 2 for correctness.
            Dim RcmdErrString As String
            Dim ProcessRecipeInHost As String = Nothing
            For I = 1 To fields.Length - 1   ' note I disallow a single F1:0 and semi-expert is quite confusing to hosts.
                Dim fields2() As String = sp.ListSplit(fields(I))
                If (Not fields2.Length = 3) Or (Not fields2(0) = "L:2") Then
                    sp.SendS9(7, e.header) ' S9 error not binary list of sublist length 2 
                    Return
                End If
                Dim CPNAME As String = sp.ListElement(fields2(1), 1)
                Dim CPVAL As String = sp.ListElement(fields2(2), 1)
                CPNAME = CPNAME.ToLower  ' if not binary on S2 T300 host could have case problems!

                If CPNAME = "ppexecname" Or CPNAME = "pp_execname" Or CPNAME.StartsWith("recipe") Then
                    ProcessRecipeInHost = CPVAL
                ElseIf CPNAME = "other_recognized_cpname_for_example" Then
                    ' do own parameter verification and setting for this cpname.
                Else
                    Dim StringB2 As New System.Text.StringBuilder
                    RcmdErrString = "B " & RcmdAck.ParameterErr.ToString("D") '' string encoding binary value
                    Dim CpAckString As String = "B" & " 1"  'Not found 1 
                    sp.ListAppend(StringB2, "L:2", fields2(1), CpAckString)
                    sp.ListAppend(ReplyE, "L:2", RcmdErrString, StringB2.ToString)
                    If replyWanted Then
                        sp.SendReply(2, e.replyFunction, e.transactionID, ReplyE.ToString)
                    End If
                    Return
                End If
            Next

            rc = ProcessStateSet(source, cmd, ProcessRecipeInHost)
            If rc = 73 Or rc = 74 Then
                Dim StringB2 As New System.Text.StringBuilder
                Dim CpAckString As String = "B" & " 2"   ' CPACK 2= DOES NOT EXISTS, info in GEM standard.
                If rc = 74 Then CpAckString = "B" & " " & RcmdAck.InvalidRecipeData.ToString("D")
                RcmdErrString = "B " & RcmdAck.ParameterErr.ToString("D") '' string encoding binary value
                sp.ListAppend(StringB2, "L:2", "A PPExecName", CpAckString)
                sp.ListAppend(ReplyE, "L:2", RcmdErrString, StringB2.ToString)
                If replyWanted Then
                    sp.SendReply(2, e.replyFunction, e.transactionID, ReplyE.ToString)
                End If
                Return
            End If ' other rc-s This code looses any return of further information ? like process state in DVVAL.
            RcmdErrString = "B " & rc ' string form of binary number "0"
            sp.ListAppend(ReplyE, "L:2", RcmdErrString, "L:0")
            If replyWanted Then
                sp.SendReply(2, e.replyFunction, e.transactionID, ReplyE.ToString)
            End If
        Else
            sp.SendS9(7, e.header) ' Unrecognized REMOTE COMMAND
        End If
    End Sub

    Private Sub sp_ServerError(ByVal sender As Object, ByVal e As ServerErrorEventArgs)
        ServerError = e.message
        OutputAppend("Server Error: " & e.message)
    End Sub

    Private Sub sp_SpoolingAlert(ByVal sender As Object, ByVal e As EqSpoolingAlertEventArgs)
        OutputAppend("Spooling Operator Alert " & e.msgid & " occurred.")
    End Sub

    Private Sub sp_StateChange(ByVal sender As Object, ByVal e As ValueChangeEventArgs)
        Dim bg As Color
        Dim txt As String
        ''  "newvalue = aaa" is a string 'aaa' which must always be TCL Bareword encoded instead of TCL list encoded.
        If e.varname = "comm_state" Then
            If e.newvalue.Equals("COMMUNICATING") Then
                bg = clr_good
                txt = ch_good
            ElseIf e.newvalue.Equals("DISABLED") Then
                bg = clr_bad
                txt = ch_bad
            Else
                bg = clr_warn
                txt = ch_warn
            End If
            ledComm.ForeColor = bg
            ledComm.Text = txt
            Me.OutputAppend("CommunicationState = " & e.newvalue)

            ' if Disconnected by Host show status message "Please wait for host connect.  Enable communications to force a host reconnect
        ElseIf e.varname = "control_state" Then
            Dim hostTxt As String
            Dim hostColor As Color
            Dim operTxt As String
            Dim operColor As Color
            If e.newvalue.StartsWith("ON") Then
                bg = clr_good
                txt = ch_good
                If sp.ControlModeRemote Then
                    hostTxt = ch_good
                    hostColor = clr_good
                    operTxt = ch_neutral
                    operColor = clr_warn  '' remote machine, warn operator put it in LOCAL if SetupProcessState does not do enforcement.
                Else
                    hostTxt = ch_neutral
                    hostColor = clr_neutral
                    operTxt = ch_good
                    operColor = clr_good
                End If
            Else
                If Not sp.CommState.Equals("DISABLED") And sp.ControlIntentOnline Then
                    bg = clr_warn
                    txt = ch_warn
                Else
                    bg = clr_bad
                    txt = ch_bad
                End If
                operTxt = ch_neutral
                operColor = clr_good
                hostTxt = ch_bad
                hostColor = clr_bad
            End If
            ledOnline.Text = txt
            ledOnline.ForeColor = bg
            ledHost.Text = hostTxt
            ledHost.ForeColor = hostColor
            ledOperator.Text = operTxt
            ledOperator.ForeColor = operColor

        ElseIf e.varname = "clock_offset" Then
            If Not e.newvalue.Equals("0") Then
                OutputAppend("Host CLOCK offset is " & e.newvalue & " seconds.")
            End If
        ElseIf e.varname = "spooling_state" Then
        ElseIf e.varname = "dataset_download" Then
            ' do nothing - changed to REQUEST - we can talk to host about "jumbo messages" perhaps through Upload event.

            '' track warnings and errors which we can help to manage.
        ElseIf e.varname = "event" Then
            ' don't log event report contents - dollar sign overwhelms tcl.
            If Not e.newvalue = "" Then
                Dim fields() As String = sp.ListSplit(e.newvalue)
                Dim newEventname = eventNames(fields(0))
                If newEventname = Nothing Then newEventname = fields(0)
                OutputAppend("Event Report CEID=" & fields(0) & "  EventName=" & newEventname & "  SentOrSpooled=" & fields(1))
            End If
        ElseIf e.varname = "SpoolCountActual" Then
            If sp.CommState.Equals("COMMUNICATING") Then
                If Not (e.newvalue.Equals("0") Or e.newvalue.Equals("")) Then
                    OutputAppend("WARNING: Spooling while communicating, host may need to send S6F23 or use Admin Menu to End.")
                End If
            End If
        ElseIf e.varname = "SpoolCountTotal" Then
        ElseIf e.varname = "SpoolMax" Then
        ElseIf e.varname = "SpoolStreamFns" Then
        ElseIf e.varname = "state" Then
        ElseIf e.varname = "EnableSpooling" Then
        Else
            If Not (e.newvalue = "") Then
                OutputAppend("sp_StateChange " & e.varname & "=" & e.newvalue)
            End If
        End If
    End Sub

    ''  GEM hosts must be able to receive N4 Lists with redundant numbers as items
    ''  GEM hosts PROBABLY cannot send N4 lists with redundant numbers as items
    '' Set Values of Query-able GEM-standard Variables (See ei_init.tcl which only encodes the charstring name of types)
    Public Sub sp_VarValueRequest(ByVal sender As Object, ByVal e As VarValueRequestEventArgs)
        If sp Is Nothing Or qst Is Nothing Then Exit Sub
        For x As Integer = 0 To e.varCount - 1
            Dim value As String = Nothing
            Try
                Select Case e.varID(x)
                    Case 650
                        value = OperatorCommandLast
                    Case 700
                        value = PPChangeName
                    Case 710
                        value = PPChangeStatus
                    Case 720
                        value = ProcessRecipeName
                    Case 800
                        value = CInt(ProcessStatePrevious).ToString
                    Case 810
                        value = CInt(ProcessStateCurrent).ToString
                    Case 520    ' routing in sp.VarValueRequest() only handles enabled fetch through GEM
                        value = qst.QSTHardware.QSTSerNumber
                    Case 3003
                        Dim mapnames() As String = Nothing
                        Dim sb As New Text.StringBuilder
                        qst.MechanicalDriver.GetDeviceMaps(mapnames)
                        Dim len As Integer = UBound(mapnames)
                        For idx As Integer = 0 To len Step 1
                            sb.Append("{A " & mapnames(idx) & "} ")
                        Next
                        value = sb.ToString
                    Case Else
                        value = "Coding Error - varID " & e.varID(x) & " Status Variable value not supplied"
                        System.Console.WriteLine(value)
                End Select
            Catch ex As Exception

            End Try
            ' can provide datatype of matching element "L" in SV definitions
            ' can supply a delimited string for items in a list to be named.
            ' need especially to name items in a list "name=value"
            If Not value Is Nothing Then
                e.value(x) = value
            End If
        Next

    End Sub
#End Region

#Region "Constructor and Loader"
    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub LoadGEM(ByVal GemAvail As Boolean)
        Try
            If Not GemAvail Then
                Me.lbInfo.Items.Insert(0, "SECS/GEM feature is turned off.")
                Me.lbInfo.Items.Insert(0, "You need to enable it Quasi.xml")
                Me.lbInfo.Items.Insert(0, "-----")
                Me.Enabled = False
            Else
                Me.lbInfo.Items.Insert(0, "Initializing SECS Port...")
                secsPortInitialization()
                Me.lbInfo.Items.Insert(0, "SECS/GEM Equipment Interface started at " & Now.ToLocalTime.ToString)
                Me.lbInfo.Items.Insert(0, "-----")
                Me.Enabled = True
            End If
        Catch ex As Exception
            ExceptionHandler("LoadGEM", ex, ErrModID)
            Me.lbInfo.Items.Insert(0, "Error " & ex.Message)
        End Try
    End Sub
#End Region

    Public Event ToggleMinimize()
    Private Sub btnMinimize_Click(sender As System.Object, e As System.EventArgs) Handles btnMinimize.Click
        RaiseEvent ToggleMinimize()
    End Sub

End Class

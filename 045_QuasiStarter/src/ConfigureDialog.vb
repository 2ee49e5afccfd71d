Public Class ConfigureDialog
    '
    ' This dialog displays settings for a SecsPort that are typically fixed or unchanging from
    ' run-to-run.  Normally settings in this dialog will not be needed by clients of the SecsPort
    ' class, because the defaults will be the correct values during run.
    ' (Or more precisely, likely values that the HDA, OHT, or a quas.exe application instance
    ' will be setting on its own using registry information.)
    '
    Public SPlocal As Brabeto.SECS.SecsPort
    ''' <summary>
    ''' Holds the edited startup data. Only the Save handler writes it back through StartupSave.
    ''' </summary>
    Public esd As Brabeto.SECS.EquipStartupData
    Public isFullyAutomated As Boolean

    Public Sub New(ByVal sp As Brabeto.SECS.SecsPort, ByVal isFullyAutomated As Boolean)
        MyBase.New()

        ' This call is required by the designer.
        InitializeComponent()
        SPlocal = sp

        ' Read the saved startup information and display it in the dialog.
        esd = Brabeto.SECS.SecsPort.StartupLoad(sp.Name)

        ' In case esd doesn't have the SecsPort name for some reason, copy it here.
        esd.name = sp.Name

        ' Transfer HSMS tracing and logging information from the SecsPort in use.
        esd.setTRACE(sp.TRACE, sp.TraceDataIsSaved, sp.TraceDataIsCompressed)
        esd.traceDir = sp.TraceSaveDir
        esd.traceMax = sp.TraceSaveMaxDayFiles
        esd.traceZipCmd = sp.TraceSaveZipCmd

        ' Setup the dialog show some minimal SECS info relavent to startup configuration.
        esd.connectionType = 1995

        ' Transfer the needed attributes to the dialog
        cbEnable.Checked = esd.commEnable
        tbDeviceID.Text = esd.deviceID.ToString()
        cbHsmsPassive.Checked = esd.hsmsPassive
        tbHsmsPort.Text = esd.hsmsPort.ToString()
        tbHsmsHost.Text = esd.hsmsHost
        cbOnline.Checked = esd.controlIntentOnline
        cbRemote.Checked = esd.controlModeRemote
        tbT3.Text = esd.T3.ToString()
        tbT5.Text = esd.T5.ToString()
        tbT6.Text = esd.T6.ToString()
        tbT7.Text = esd.T7.ToString()

        ' A saved state that is not one of the five known values shows as OFF-LINE Equipment.
        Select Case esd.controlStateStartup
            Case (Brabeto.SECS.SecsPort.ControlStateEnum.EQ_ONLINE_LOCAL)
                rbLocal.Checked = True

            Case (Brabeto.SECS.SecsPort.ControlStateEnum.EQ_ONLINE_REMOTE)
                rbRemote.Checked = True

            Case (Brabeto.SECS.SecsPort.ControlStateEnum.EQ_OFFLINE_EQUIPMENT)
                rbOffEquip.Checked = True

            Case (Brabeto.SECS.SecsPort.ControlStateEnum.EQ_OFFLINE_SEEKING_ONLINE)
                rbSeekOnline.Checked = True

            Case (Brabeto.SECS.SecsPort.ControlStateEnum.EQ_OFFLINE_HOST)
                rbOffHost.Checked = True

            Case Else
                rbOffEquip.Checked = True
        End Select
    End Sub

    Private Sub bTracing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bTracing.Click
        Dim tlc As Brabeto.SECS.TracewinLoggingConfig
        tlc = New Brabeto.SECS.TracewinLoggingConfig(esd)
        ' Show is modeless, so this dialog stays usable while the tracing window is open.
        tlc.Show()
    End Sub

    Private Sub bCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bCancel.Click
        ' Closes without saving; the saved startup data is left as it was.
        Me.Dispose()
    End Sub

    Private Sub bOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bOk.Click
        Dim rcr As Brabeto.SECS.RcResult

        Try
            esd.commEnable = cbEnable.Checked
            esd.controlIntentOnline = cbOnline.Checked
            esd.controlModeRemote = cbRemote.Checked

            ' Determine the correct startup control state selected by the user.
            If (Me.rbLocal.Checked = True) Then
                esd.controlStateStartup = Brabeto.SECS.SecsPort.ControlStateEnum.EQ_ONLINE_LOCAL
            ElseIf (Me.rbRemote.Checked = True) Then
                esd.controlStateStartup = Brabeto.SECS.SecsPort.ControlStateEnum.EQ_ONLINE_REMOTE
            ElseIf (Me.rbOffEquip.Checked = True) Then
                esd.controlStateStartup = Brabeto.SECS.SecsPort.ControlStateEnum.EQ_OFFLINE_EQUIPMENT
            ElseIf (Me.rbOffHost.Checked = True) Then
                esd.controlStateStartup = Brabeto.SECS.SecsPort.ControlStateEnum.EQ_OFFLINE_HOST
            ElseIf (Me.rbSeekOnline.Checked = True) Then
                esd.controlStateStartup = Brabeto.SECS.SecsPort.ControlStateEnum.EQ_OFFLINE_SEEKING_ONLINE

                ' The only case where other fields in the dialog are supposed to be set and saved is when
                ' SeekOnline is selected.
                esd.deviceID = Integer.Parse(tbDeviceID.Text)
                esd.hsmsHost = tbHsmsHost.Text
                esd.hsmsPassive = cbHsmsPassive.Checked
                esd.hsmsPort = Integer.Parse(tbHsmsPort.Text)
                esd.T3 = Integer.Parse(tbT3.Text)
                esd.T5 = Integer.Parse(tbT5.Text)
                esd.T6 = Integer.Parse(tbT6.Text)
                esd.T7 = Integer.Parse(tbT7.Text)

                rcr = Brabeto.SECS.SecsPort.StartupSave(esd)
                If (rcr.rc < 0) Then
                    Throw New Exception(rcr.result)
                End If
            End If

            ' Every control-state choice reaches this save, so the enable, intent and remote flags
            ' and the startup state are stored even when the fields above are not.
            rcr = Brabeto.SECS.SecsPort.StartupSave(esd)
            If (rcr.rc < 0) Then
                Throw New Exception(rcr.result)
            End If
            Me.Dispose()
        Catch exc As Exception
            MessageBox.Show("An invalid value was entered or there was an unexpected error:" & vbCrLf & exc.Message, "Startup Configuration", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Only the controls and the esd trace settings change here; nothing is stored until Save. In
    ''' fully automated mode Remote is selected, so the default port and timers shown are not saved
    ''' unless SeekOnline is picked.
    ''' </summary>
    Private Sub bDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bDefaults.Click
        Dim startupState As Brabeto.SECS.SecsPort.ControlStateEnum

        cbEnable.Checked = True
        tbDeviceID.Text = "0"
        cbHsmsPassive.Checked = True ' Equipment defaults to Passive
        tbHsmsPort.Text = "5555"
        tbHsmsHost.Text = ""
        cbOnline.Checked = True ' Equipments are required on be on-line
        If (Me.isFullyAutomated) Then
            ' SecsPorts used with Fully Automated equipment running AutoHost
            ' should go directly to remote.
            cbRemote.Checked = True
            startupState = Brabeto.SECS.SecsPort.ControlStateEnum.EQ_ONLINE_REMOTE
        Else
            cbRemote.Checked = False
            startupState = Brabeto.SECS.SecsPort.ControlStateEnum.EQ_OFFLINE_SEEKING_ONLINE
        End If
        ' Timers are in milliseconds, so T3 of 45000 waits 45 seconds for a reply.
        tbT3.Text = "45000"
        tbT5.Text = "10000"
        tbT6.Text = "5000"
        tbT7.Text = "10000"

        Select Case startupState
            Case (Brabeto.SECS.SecsPort.ControlStateEnum.EQ_ONLINE_LOCAL)
                rbLocal.Checked = True

            Case (Brabeto.SECS.SecsPort.ControlStateEnum.EQ_ONLINE_REMOTE)
                rbRemote.Checked = True

            Case (Brabeto.SECS.SecsPort.ControlStateEnum.EQ_OFFLINE_EQUIPMENT)
                rbOffEquip.Checked = True

            Case (Brabeto.SECS.SecsPort.ControlStateEnum.EQ_OFFLINE_SEEKING_ONLINE)
                rbSeekOnline.Checked = True

            Case (Brabeto.SECS.SecsPort.ControlStateEnum.EQ_OFFLINE_HOST)
                rbOffHost.Checked = True

            Case Else
                rbOffEquip.Checked = True
        End Select

        esd.setTRACE(17422, True, False)
        esd.traceDir = "spooldata/logs/" & Me.SPlocal.Name
        esd.traceMax = 30
        esd.traceZipCmd = "zip.exe -m tracetxt.zip"
    End Sub


End Class

' Runs a Windows Forms panel for a pulse-generator sequencer device, reading and writing its
' registers through DeviceObj.objIF at fixed addresses. The Dev setter must run before Load, since
' Load, the buttons and the timers all read DeviceObj and its interface. Refresh handlers turn raw
' register words into scaled values using gain and offset fields from the device's eeSPIPG EEPROM,
' and the value boxes reverse that scaling when a value is entered. Two timers do the polling:
' tmrAutoUpdate repeats the register and ADC refreshes, and tmrLocalPollForTestStop watches a
' started sequence until it ends. Status and progress events from the static-memory control are
' passed on through this form's subForm events.
Option Strict Off
Option Explicit On 
Imports System.Windows.Forms.Control
Friend Class frmPGen
    Implements frmMain.subForm

#Region "Properties"

#Region "reg object"
    Public Event UpdateStatus(ByVal obj As String) Implements frmMain.subForm.UpdateStatus
    Public Event UpdateProgress(ByVal prg As Single) Implements frmMain.subForm.UpdateProgress
    Public Property reg() As EvteRen.ctrlRegSet = New ctrlRegSet
    ''' <summary>
    ''' Created with the form; Load points it at the device's EEPROM collection and refreshes it.
    ''' </summary>
    Public Property ee() As EvteRen.ctrlEEPROM = New ctrlEEPROM Implements frmMain.subForm.ee
#End Region

    Public Property RootObj() As cls2010 Implements frmMain.subForm.RootObj
    'Reference object this form is controlling
    Public DeviceObj As clsSequencer
    ''' <summary>
    ''' Besides storing the device, the setter hands its StatMem to the static-memory control, so
    ''' that control is wired up as soon as the device is assigned.
    ''' </summary>
    Public Property Dev() As clsUnknownDevice Implements frmMain.subForm.Dev
        Get
            Return DeviceObj
        End Get
        Set(ByVal Value As clsUnknownDevice)
            'assign device object to this form
            DeviceObj = Value
            objStatMEm.DeviceObj = DeviceObj.StatMem

        End Set
    End Property

    Private StatMeMFolder As String = "\PGStaticMem"

    'Error message module ID
    Const ErrModID As String = "frmPGen: "

#End Region

#Region "Form Handlers"

    Private Sub frmPGen_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Both timers are stopped so no tick can reach the device once the form is closing.
        tmrAutoUpdate.Enabled = False
        tmrLocalPollForTestStop.Enabled = False
    End Sub

    Private Sub frmPGen_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
    End Sub

    Private Sub frm2xMB16_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            'Assume device object has been previously assigned
            'See Diagram TopLevel-0 Detail-1

            'init form vars
            Me.Text = DeviceObj(0) & "   <" & DeviceObj.objIF.TAG & ">"

            'init register control
            reg.RegSetDevice = DeviceObj
            reg.Intrf = DeviceObj.objIF
            ' Set before InitControl so the register control starts with this option in place.
            reg.DoNotAddBaseAddr = True
            reg.InitControl()

            'eepron object
            ee.ColEEPROMS = DeviceObj.EEPROMS
            ee.RefreshEEPROM()

            ' Fills the checkbox from the device; its CheckedChanged handler writes the value
            ' back, which here only stores the same value again.
            chkStoreLastFieldProfile.Checked = DeviceObj.SaveFieldProfileToFile

            RefreshConfigSeq()

        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "form_load")
        End Try

    End Sub

#End Region

#Region "SPI Reg refresh"
    Private Sub btnRefresh_Click() Handles btnRefresh.Click
        Try

            'Read trim regs
            Dim vals(4) As Long
            vals(0) = DeviceObj.objIF.GetRegWord(&HF45B) 'pg1
            vals(1) = DeviceObj.objIF.GetRegWord(&HF45C) 'pg2
            vals(2) = DeviceObj.objIF.GetRegWord(&HF45D) 'pg3
            vals(3) = DeviceObj.objIF.GetRegWord(&HF45E) 'synth
            txtCurPG1.Text = vals(0).ToString("X4")
            txtCurPG2.Text = vals(1).ToString("X4")
            txtCurPG3.Text = vals(2).ToString("X4")
            txtCurSynth.Text = vals(3).ToString("X4")

            'calc value
            Dim eeobj As EEPROM = DeviceObj.eeSPIPG
            ' Each count is 20/65536 units, with 32768 as the zero point. For example, raw 0xC000
            ' = 49152 gives (49152-32768)*LSB = 5.0, and with gain 1 and offset 0 the box shows
            ' "5.00".
            Dim LSB As Single = (20.0F / 65536.0F)
            txtVal1.Text = ((vals(0) - 32768) * LSB * CSng(eeobj.EEGetField(clsSequencer.EESPIFields.Fgain1)) + CSng(eeobj.EEGetField(clsSequencer.EESPIFields.FOffs1))).ToString("F2")
            txtVal2.Text = ((vals(1) - 32768) * LSB * CSng(eeobj.EEGetField(clsSequencer.EESPIFields.Fgain2)) + CSng(eeobj.EEGetField(clsSequencer.EESPIFields.FOffs2))).ToString("F2")
            txtVal3.Text = ((vals(2) - 32768) * LSB * CSng(eeobj.EEGetField(clsSequencer.EESPIFields.Fgain3)) + CSng(eeobj.EEGetField(clsSequencer.EESPIFields.FOffs3))).ToString("F2")
            eeobj = Nothing

            'read PG read count
            txtPGRdCount.Text = DeviceObj.objIF.GetRegWord(&HF461).ToString("X4")

        Catch ex As Exception
            ' On a read failure, auto-update of this group is switched off, so the timer does not
            ' raise the same error on every tick.
            chkAutoSeq.Checked = False
            ExceptionHandler(ex, ErrModID, "btnRefresh")
        End Try
    End Sub

#End Region

#Region "Auto Updating"
    Private Sub chkAutoUpdate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAutoSeq.CheckedChanged, chkAutoADC.CheckedChanged
        ' The timer runs while either auto option is checked, and each tick refreshes only the
        ' checked groups.
        tmrAutoUpdate.Enabled = chkAutoSeq.Checked Or chkAutoADC.Checked
    End Sub

    Private Sub tmrAutoUpdate_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrAutoUpdate.Tick
        Try
            If Not Me.Visible Then Exit Sub

            ' Switches the indicator between lime and gray on each tick as a visible heartbeat.
            lblUpdateLED.ForeColor = CType(IIf(lblUpdateLED.ForeColor = Color.Lime, Color.Gray, Color.Lime), Drawing.Color)
            If chkAutoSeq.Checked Then btnRefresh_Click()
            If chkAutoADC.Checked Then btnRefreshADC_Click()

        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "tmrAutoUpdate")
        End Try
    End Sub

#End Region

#Region "Seq read address control"

    Private Sub btnSynthStart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSynthStart.Click
        Try
            ' Parse throws on empty, negative or non-numeric text, and the handler below reports
            ' it. The low 16 bits go to 0xF457 as a word, and bits 16-17 go to 0xF458 via SetRegB.
            ' For example, 70000 = 0x11170 writes word 0x1170 and high bits 1.
            Dim value As UInt32 = UInt32.Parse(txtSynthStart.Text)
            DeviceObj.objIF.SetRegWord(&HF457, CUShort(value And &HFFFFUI))
            DeviceObj.objIF.SetRegB(&HF458, 3, value >> 16 And 3)

        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "btnSynthStart")
        End Try
    End Sub

    Private Sub btnPGStart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPGStart.Click
        Try
            ' Splits the start address the same way as the synth start, writing to 0xF459 and
            ' 0xF45A.
            Dim value As UInt32 = UInt32.Parse(txtPGStart.Text)
            DeviceObj.objIF.SetRegWord(&HF459, CUShort(value And &HFFFFUI))
            DeviceObj.objIF.SetRegB(&HF45A, 3, value >> 16 And 3)

        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "btnSynthStart")
        End Try

    End Sub

    Private Sub chkPGControl_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPGControl.CheckedChanged
        Try
            If chkPGControl.Checked Then
                'reg 0xF453, bit 3:3 = addr control (set to 1)
                DeviceObj.objIF.SetRegB(&HF453, 3, 1US)
            Else
                DeviceObj.objIF.SetRegB(&HF453, 3, 0US)
            End If
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "ChkPGControl")
        End Try
    End Sub


#End Region

#Region "ADC"

    Private Sub btnRefreshADC_Click() Handles btnRefreshADC.Click
        Try
            ' Rebinding the data source refreshes the bound ADC display with a fresh set of
            ' readings.
            ADCRowBindingSource.DataSource = DeviceObj.ReadADCs()
        Catch ex As Exception
            ' Stops ADC auto-update when a read fails, for the same reason as in the register
            ' refresh.
            chkAutoADC.Checked = False
            ExceptionHandler(ex, ErrModID, "btnRefreshADC")

        End Try
    End Sub
#End Region

#Region "Qps control"

    Private Sub cmdQPSStatus_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdQPSStatus.Click
        Try

            'read back 3 power supply status
            Dim lblID() As Windows.Forms.Label = {_lblQPSStatus_0, _lblQPSStatus_1, _lblQPSStatus_2}

            For n As Integer = 0 To DeviceObj.QMSList.Count - 1
                lblID(n).Text = "0x" + DeviceObj.QMSList.Item(n).GetPSStatus.ToString("X2")
            Next

        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "cmdQPSStatus")
        End Try
    End Sub

#End Region

#Region "Static Mem Controls"


    Private Sub UcStaticMem1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles objStatMEm.Load
        objStatMEm.StatMeMFolder = StatMeMFolder
    End Sub

    Private Sub objStatMEm_UpdateProg(ByVal prg As Single) Handles objStatMEm.UpdateProg
        RaiseEvent UpdateProgress(prg)
    End Sub

    Private Sub objStatMEm_UpdateStatus(ByVal sts As String) Handles objStatMEm.UpdateStatus
        RaiseEvent UpdateStatus(sts)
    End Sub

#End Region

#Region "Test start, stop"

    ''' <summary>
    ''' Polls four times a second while a started sequence runs.
    ''' </summary>
    Private WithEvents tmrLocalPollForTestStop As Timer = New Timer With {.Enabled = False, .Interval = 250}

    Private Sub chkSTART_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSTART.CheckedChanged
        Dim obj As CheckBox = CType(sender, CheckBox)
        If obj.Checked Then
            DeviceObj.StartSeq()
            obj.Text = "ABORT SEQ"
            ' Polling starts only after StartSeq, so the tick handler can detect when the sequence
            ' ends on its own.
            tmrLocalPollForTestStop.Enabled = True
        Else
            DeviceObj.AbortSeq()
            obj.Text = "START SEQ"
            tmrLocalPollForTestStop.Enabled = False
        End If

    End Sub

    Private Sub tmrLocalPollForTestStop_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrLocalPollForTestStop.Tick
        ' The timer is paused during the check and put back to its earlier state only while the
        ' sequence is still running.
        Dim prev As Boolean = tmrLocalPollForTestStop.Enabled
        tmrLocalPollForTestStop.Enabled = False

        If DeviceObj.SeqRunning Then
            tmrLocalPollForTestStop.Enabled = prev

            'toggle light in seq group
            If lblStartStat.ForeColor = Color.Gray Then
                lblStartStat.ForeColor = Color.Green
            Else
                lblStartStat.ForeColor = Color.Gray
            End If

        Else
            'Done, uncheck start btn
            tmrLocalPollForTestStop.Enabled = False
            ' Unchecking runs chkSTART_CheckedChanged's else branch, which calls AbortSeq, resets
            ' the caption to "START SEQ" and keeps the timer off.
            chkSTART.Checked = False
        End If

    End Sub

#End Region

#Region "start MB"

    Private Sub btnConfigSEQ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfigSEQ.Click
        Try
            'configure internal sequence table
            Dim SigGenPGAvgs As UInt16 = UInt16.Parse(txtAverages.Text)
            Dim NumSteps As UInt16 = UInt16.Parse(txtNumSteps.Text)
            Dim StepDelay As Single = Single.Parse(txtStepDelay.Text)
            ' The average count is turned into a power of two: 16 gives 4, and 10 gives log2 ≈
            ' 3.32, which CUShort rounds to 3. A value of 0 gives negative infinity, the
            ' conversion throws, and the handler reports it.
            Dim AvgPow As UShort = CUShort(Math.Log(SigGenPGAvgs, 2.0))
            DeviceObj.ConfigurePGSeq(NumSteps, StepDelay, SigGenPGAvgs)

            'Also Configure sig-gen's internal averages
            For Each bp As clsUnknownDevice In RootObj.HdwModules
                If TypeOf bp Is clsQSTG5 Then
                    With CType(bp, clsQSTG5)
                        .objIF.SetRegB(.BaseAddress + 7, 15, AvgPow)
                    End With
                End If
            Next

            RefreshConfigSeq()
            ' Gray text shows that the sequence settings were written. Editing the step fields
            ' turns the text back to normal to show a pending change.
            btnConfigSEQ.ForeColor = SystemColors.GrayText
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "btnConfigSEQ")
        End Try
    End Sub

    Private Sub txtNumSteps_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNumSteps.TextChanged, txtStepDelay.TextChanged
        btnConfigSEQ.ForeColor = SystemColors.ControlText
    End Sub

#End Region

#Region "WFM Control"

#End Region

#Region "PGs"

    Private Sub chkPG1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPG1.CheckedChanged, chkPG2.CheckedChanged, chkPG3.CheckedChanged
        Dim obj As CheckBox = CType(sender, CheckBox)

        'Find index of caller
        Dim vals() As CheckBox = {chkPG1, chkPG2, chkPG3}
        ' The index of the checkbox that raised the event picks the channel: chkPG1 is 0, chkPG2
        ' is 1, chkPG3 is 2.
        Dim index As Byte = Array.IndexOf(vals, obj)

        'enable this PG
        If obj.Checked Then
            ' Writes 3 to the channel's FieldOut to enable it and 0 to disable it.
            DeviceObj.FieldOut(index) = 3
        Else
            DeviceObj.FieldOut(index) = 0
        End If

    End Sub

    Private Sub txtVal_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtVal1.KeyUp, txtVal2.KeyUp, txtVal3.KeyUp
        Try
            If e.KeyCode = Keys.Enter Then
                ' The index picks the channel and its EEPROM fields: the LSB comes from field
                ' 4+index and the offset from field 1+index.
                Dim index As Integer = Array.IndexOf(New TextBox() {txtVal1, txtVal2, txtVal3}, sender)
                Dim DACLSB As Single = Single.Parse(DeviceObj.eeSPIPG.EEGetField(4 + index))
                Dim DACOS As Single = Single.Parse(DeviceObj.eeSPIPG.EEGetField(1 + index))
                'Write the PG value
                Dim OBJ As TextBox = CType(sender, TextBox)
                Dim str As String = OBJ.Text
                ' Reverses the display scaling: code = 1000*(value - offset)/LSB. For example,
                ' with LSB 0.5 and offset 0, typing 2.00 writes 4000.
                DeviceObj.DACOutput(CType(index, clsSequencer.DACChan)) = (1000.0F * (Single.Parse(str) - DACOS) / DACLSB)
                ' Redraws the box from what DACOutput returns after the write, so the displayed
                ' value is the one the device holds.
                OBJ.Text = (DeviceObj.DACOutput(CType(index, clsSequencer.DACChan)) * DACLSB * 0.001 + DACOS).ToString("F2")
                e.Handled = True
            End If
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "txtVal_KeyUp")
        End Try
    End Sub

    Private Sub txtVal_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtVal1.MouseDoubleClick, txtVal2.MouseDoubleClick, txtVal3.MouseDoubleClick
        Dim obj As TextBox = CType(sender, TextBox)
        ' Double-clicking lets the value box take typed input, which is committed with Enter in
        ' txtVal_KeyUp.
        obj.ReadOnly = False

    End Sub

#End Region

#Region "create new config file"
    Private Sub chkStoreLastFieldProfile_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkStoreLastFieldProfile.CheckedChanged
        DeviceObj.SaveFieldProfileToFile = CType(sender, CheckBox).Checked
    End Sub
#End Region


    Private Sub RefreshConfigSeq()
        'refresh values
        lblNumSteps.Text = "0x" & DeviceObj.objIF.RegValue(&HF473, &HFFFF).ToString("X")
        lblStepDelayHex.Text = "0x" & DeviceObj.objIF.RegValue(&HF471, &HFFFF).ToString("X")
        lblStrobeHex.Text = "0x" & DeviceObj.objIF.RegValue(&HF472, &HFFFF).ToString("X")
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click

    End Sub
End Class

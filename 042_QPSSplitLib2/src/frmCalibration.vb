''' <summary>
''' Lets an operator calibrate the magnet's per-axis field gains against gaussmeter readings, and
''' measure and store magnet coil resistances, writing both to hardware EEPROM. Load must run first:
''' it builds the control arrays, decides whether one gain serves all axes, enables only controls
''' for present and required supplies, and picks the EEPROM gain block for the current loop mode.
''' Each calibration drives a positive and then a negative field and takes the operator's two
''' readings. Their mean magnitude goes into a text box, or into nextModeGain while the other loop
''' mode is being calibrated. btnCalibEventState passes each action's success to the batch handlers,
''' and the save handlers stage fields before sending them.
''' </summary>
Public Class frmCalibration

    Const ErrModID As String = "frmCalibration: "

    Public curHDW As clsHardware

    Private btnCalibrateField As Button()
    Private txtFldCalFactor As TextBox()
    Private btnMeasMag As Button()
    ''' <summary>
    ''' Master-channel index of the first enabled resistance measurement; -1 means none, which also
    ''' skips the main-board EEPROM send in btnSaveMagRes_Click.
    ''' </summary>
    Private firstMagResNdx As Integer = -1
    Private txtRes As TextBox()
    ''' <summary>
    ''' First EEPROM gain field of the active loop mode; axis i is written at baseIndex + i, so each
    ''' mode's three gain fields are treated as consecutive.
    ''' </summary>
    Private baseIndex As clsHardware.EEMAINFLDS
    ''' <summary>
    ''' True for Perp_10K and Perp_15K magnets, where one gain value is copied to all three axes and
    ''' only the first present, required supply's controls are enabled.
    ''' </summary>
    Private oneForAll As Boolean = False
    Private chanPerAxis As Short
    ''' <summary>
    ''' Indexed by loop mode, 0 open and 1 closed, matching modeNames.
    ''' </summary>
    Private gainFldIndex As clsHardware.EEMAINFLDS() = {clsHardware.EEMAINFLDS.HMAGGain1, clsHardware.EEMAINFLDS.HMAGGainCL1}
    Private modeNames As String() = {"Open", "Closed"}

    ''' <summary>
    ''' Gains for the inactive loop mode, filled only during the second pass of btnCalibAll_Click;
    ''' otherwise they stay "0" and are still written to that mode's fields on each EEPROM save when
    ''' the hardware reports a loop feature.
    ''' </summary>
    Private nextModeGain As String() = {"0", "0", "0"}
    Private saveToNextMode As Boolean
    ''' <summary>
    ''' Set True only when a calibration or measurement finishes; the batch handlers read it after
    ''' each call to stop on cancel, missing START or error.
    ''' </summary>
    Private btnCalibEventState As Boolean = False
    Private Sub DisplayGainInfo()

        ' Shows stored gain times current zoom, e.g. gain 50 at zoom 2 shows 100.
        txtFldCalFactor(0).Text = curHDW.FieldGain(0) * curHDW.FieldZoom
        txtFldCalFactor(1).Text = curHDW.FieldGain(1) * curHDW.FieldZoom
        txtFldCalFactor(2).Text = curHDW.FieldGain(2) * curHDW.FieldZoom

    End Sub

    Private Sub UpdateMagRegToEEP(masterChan As Short, res As Single)

        Dim ps1 As Short, ps2 As Short
        ' Maps the master channel to its supply and sub-channel; the value is only staged and
        ' reaches the device when btnSaveMagRes_Click sends that supply's EEPROM.
        curHDW.MasterChan2SubChan(masterChan, ps1, ps2)

        curHDW.PSCol(ps1).psEE(ps2).EESetField(clsPowerSupply.EEPSFLDS.MAGRES, res.ToString)

    End Sub

    Private Sub btnCalibrateField_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles _btnCalibrateField_2.Click, _btnCalibrateField_1.Click, _btnCalibrateField_0.Click
        ' Cleared first so every early exit below reports failure to btnCalibAll_Click.
        btnCalibEventState = False
        If curHDW Is Nothing Then Exit Sub
        If Not HQST Is Nothing AndAlso Not HQST.QuasiParameters Is Nothing Then
            If HQST.QuasiParameters.Start = False Then
                MessageBox.Show("Please 'START' the system before calibration.", "Field Gain Calibration", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        End If
        ' Button position gives the axis; ps is the axis's first channel, e.g. axis 1 with two
        ' channels per axis gives 2.
        Dim masterChan As Short = Array.IndexOf(Me.btnCalibrateField, eventSender)
        Dim ps As Short = masterChan * chanPerAxis

        Try
            Dim PureField As Single()
            Dim enField As Double()
            ReDim PureField(2)
            ReDim enField(2)

            ' Zoom, QST gain, field limit, normalization and field angle are saved so the Finally
            ' block can restore them whatever happens during the measurement.
            Dim currZoom As Single = curHDW.FieldZoom
            Dim qstFldGain As Single = HQST.QSTHardware.FieldGain
            Dim qstMaxField As Single = HQST.QSTHardware._MaxFieldExt
            Dim applyNorm As Boolean = HQST.Hardware.FieldNormCtrl.ApplyNormalization
            Dim fieldAngleX As Single
            Dim fieldAngleY As Single
            Dim fldAngX As Single, fldAngY As Single
            curHDW.GetFieldAngle(fieldAngleX, fieldAngleY)

            Dim useGaussMeter As Boolean

            ' On 3-axis magnets the operator is told where to face the probe and may cancel, and
            ' each axis gets its own field angle; other configurations use angles (0,0), (90,0)
            ' and (0,90) for axes 0, 1 and 2.
            If curHDW.MagnetConfig = clsHardware.MagConf.Axis_3 Then
                useGaussMeter = False
                Dim sNo As String = "Please install gaussmeter with the positive side of the probe facing "
                Select Case masterChan
                    Case 0
                        sNo &= "Pole A1"
                        fldAngX = 45
                        fldAngY = 0
                    Case 1
                        sNo &= "Pole B1"
                        fldAngX = 135
                        fldAngY = 0
                    Case 2
                        sNo &= "toward the center of the magnet"
                        fldAngX = 0
                        fldAngY = 90
                End Select
                sNo &= vbCrLf & vbCrLf & "Click OK when it is ready."
                If MessageBox.Show(sNo, "Field Gain Calibration", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) <> Windows.Forms.DialogResult.OK Then Exit Sub
            Else
                useGaussMeter = True
                Select Case masterChan
                    Case 0
                        fldAngX = 0
                        fldAngY = 0
                    Case 1
                        fldAngX = 90
                        fldAngY = 0
                    Case 2
                        fldAngX = 0
                        fldAngY = 90
                End Select
            End If

            Dim measFldPos As String
            Dim measFldNeg As String

            Try
                ' With normalization off and zoom 1, the QST gain is set equal to the commanded
                ' field value and the field limit is raised to 1,000,000 for the measurement.
                HQST.Hardware.FieldNormCtrl.ApplyNormalization = False
                curHDW.FieldZoom = 1
                curHDW.FieldPercent(ps) = 10
                PureField(1) = curHDW.FieldGain(masterChan)
                PureField(2) = -PureField(1)
                HQST.QSTHardware.FieldGain = PureField(1)
                HQST.QSTHardware._MaxFieldExt = 1000000.0F
                ' The field is zeroed before the angle changes, and the limit is set again after
                ' SetFieldAngle.
                HQST.QSTHardware.SetField(HQST.QSTHardware.FieldChannel, 0)
                curHDW.SetFieldAngle(fldAngX, fldAngY)
                HQST.QSTHardware._MaxFieldExt = 1000000.0F
                ' Non-3-axis magnets apply the field without delay and set the axis direction to
                ' 1; 3-axis magnets go through SetField.
                If useGaussMeter Then
                    HQST.QSTHardware.SetFieldNoDelay(HQST.QSTHardware.FieldChannel, PureField(1))
                    curHDW.FieldDirection(ps) = 1
                Else
                    HQST.QSTHardware.SetField(HQST.QSTHardware.FieldChannel, PureField(1))
                End If
                ' InputBox returns an empty string on cancel; that is checked only after the
                ' Finally block has zeroed the field and restored the settings.
                measFldPos = InputBox("Enter Field Measured with Gaussmeter (positive).")
                ' The negative reading is taken after first commanding twice the negative value
                ' and then settling on it.
                HQST.QSTHardware.SetField(HQST.QSTHardware.FieldChannel, 2 * PureField(2))

                If useGaussMeter Then
                    HQST.QSTHardware.SetFieldNoDelay(HQST.QSTHardware.FieldChannel, PureField(2))
                Else
                    HQST.QSTHardware.SetField(HQST.QSTHardware.FieldChannel, PureField(2))
                End If
                measFldNeg = InputBox("Enter Field Measured with Gaussmeter (negative).")

            Finally
                ' Runs on cancel or error too, leaving zero field, the saved zoom, angle, gain,
                ' limit and normalization, and the axis percent at 0.
                HQST.Hardware.FieldNormCtrl.ApplyNormalization = applyNorm
                HQST.QSTHardware.SetField(HQST.QSTHardware.FieldChannel, 0)
                curHDW.FieldZoom = currZoom
                curHDW.FieldPercent(ps) = 0
                curHDW.SetFieldAngle(fieldAngleX, fieldAngleY)
                HQST.QSTHardware.FieldGain = qstFldGain
                HQST.QSTHardware._MaxFieldExt = qstMaxField
            End Try

            ' Either blank reading ends the run without changing any gain, leaving
            ' btnCalibEventState False.
            If measFldPos = "" Or measFldNeg = "" Then Exit Sub

            ' Readings convert implicitly, so non-numeric text throws into the Catch; the gain is
            ' their mean magnitude, e.g. +102 and -98 give 100.
            enField(1) = measFldPos
            enField(2) = measFldNeg
            Dim txtVal As String = (Math.Abs(enField(1)) + Math.Abs(enField(2))) / 2
            ' During the other-mode pass the value goes to nextModeGain, so the active mode's
            ' displayed gains stay untouched.
            If Me.saveToNextMode Then
                Me.nextModeGain(masterChan) = txtVal
            Else
                txtFldCalFactor(masterChan).Text = txtVal
            End If
            If Me.oneForAll Then
                For i As Integer = 0 To Me.txtFldCalFactor.Length - 1
                    If Me.saveToNextMode Then
                        Me.nextModeGain(i) = txtVal
                    Else
                        Me.txtFldCalFactor(i).Text = txtVal
                    End If
                Next
            End If
            btnCalibEventState = True
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "CalibrateField")
        End Try


    End Sub

    Private Sub cmdSavetoEEPROM_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdSavetoEEPROM.Click

        If curHDW Is Nothing Then Exit Sub

        Try
            Dim i As Integer
            Dim baseClosedLoopIndex As clsHardware.EEMAINFLDS
            Dim modeIndex As Integer
            ' switchMode is true when either loop feature is reported; modeIndex is then the
            ' inactive mode, the reverse of Load's mapping, so nextModeGain lands in that mode's
            ' block.
            Dim switchMode As Boolean = (curHDW.Features And (HardwareFeatures.HasCL Or HardwareFeatures.HasOL)) <> 0
            If switchMode Then
                modeIndex = CInt(IIf(curHDW.GetClosedLoop() = True, 0, 1))
                baseClosedLoopIndex = Me.gainFldIndex(modeIndex)
            End If
            ' Each box goes to baseIndex + i; nothing reaches the device until EESend.
            For i = 0 To txtFldCalFactor.Length - 1
                curHDW.MainEE.EESetField(baseIndex + i, txtFldCalFactor(i).Text)
                If switchMode Then curHDW.MainEE.EESetField(baseClosedLoopIndex + i, nextModeGain(i))
            Next

            ' Disabled during the send and re-enabled in Finally even on error.
            cmdSavetoEEPROM.Enabled = False
            curHDW.MainEE.EESend()
            Dim curFldAngX As Single, curFldAngY As Single
            ' The current angle is read and set again once the new gains have been sent.
            curHDW.GetFieldAngle(curFldAngX, curFldAngY)
            curHDW.SetFieldAngle(curFldAngX, curFldAngY)
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "cmdSavetoEEPROM_ClickEvent")
        Finally
            cmdSavetoEEPROM.Enabled = True
            cmdSavetoEEPROM.Focus()
        End Try

    End Sub

    Private Sub frmCalibration_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load
        Try
            ' Without hardware the control arrays stay Nothing; the other handlers check curHDW
            ' first.
            If curHDW Is Nothing Then Exit Sub

            txtFldCalFactor = New TextBox() {_txtFldCalFactor_0, _txtFldCalFactor_1, _txtFldCalFactor_2}
            btnCalibrateField = New Button() {_btnCalibrateField_0, _btnCalibrateField_1, _btnCalibrateField_2}
            btnMeasMag = New Button() {btnMeasMag0, btnMeasMag1, btnMeasMag2, btnMeasMag3, btnMeasMag4, btnMeasMag5}
            txtRes = New TextBox() {txtMeasRes0, txtMeasRes1, txtMeasRes2, txtMeasRes3, txtMeasRes4, txtMeasRes5}
            oneForAll = curHDW.MagnetConfig = clsHardware.MagConf.Perp_10K Or curHDW.MagnetConfig = clsHardware.MagConf.Perp_15K
            chanPerAxis = curHDW.ChannelsPerAxis

            DisplayGainInfo()

            Dim ndx As Integer = 0
            Dim names As String() = curHDW.GetMasterChannelNames
            Dim allQPSOn As Boolean = False

            ' ndx walks master channels across supplies: supply i, sub-channel j is i *
            ' ChannelsPerAxis + j, e.g. supply 1, channel 0 with two per axis gives 2. Controls
            ' are enabled only for present, required supplies and sub-channels below SubChanInUse.
            For i As Integer = 0 To curHDW.MaxQPSNumber - 1
                Dim ps As clsPowerSupply = curHDW.PSCol(i)
                Dim prPS As Boolean = ps.Present And ps.Required
                If oneForAll Then
                    If prPS = True AndAlso allQPSOn = False Then
                        allQPSOn = True
                    Else
                        prPS = False
                    End If
                End If
                For j As Integer = 0 To curHDW.ChannelsPerAxis - 1
                    btnMeasMag(ndx).Text = "Meas " & names(ndx)
                    txtRes(ndx).Text = ps.MagnetResistance(j).ToString("F2")
                    btnMeasMag(ndx).Enabled = (prPS) AndAlso j < ps.SubChanInUse
                    txtRes(ndx).Enabled = (prPS) AndAlso j < ps.SubChanInUse
                    If firstMagResNdx = -1 AndAlso btnMeasMag(ndx).Enabled Then
                        firstMagResNdx = ndx
                    End If
                    ndx += 1
                Next
                ' Supply i also selects field-calibration axis i.
                btnCalibrateField(i).Enabled = prPS
                txtFldCalFactor(i).Enabled = prPS
            Next

            ' Closed loop maps to 1, so baseIndex starts at HMAGGainCL1; open loop uses HMAGGain1.
            Dim modeIndex As Integer = CInt(IIf(curHDW.GetClosedLoop() = True, 1, 0))
            baseIndex = Me.gainFldIndex(modeIndex)
            Me.lblLoopMode.Text = "System is in " & Me.modeNames(modeIndex) & " Loop mode."

        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "Load")
        End Try

    End Sub

    Private Sub btnMeasMag_Click(sender As System.Object, e As System.EventArgs) Handles btnMeasMag0.Click, btnMeasMag1.Click, btnMeasMag2.Click, btnMeasMag3.Click, btnMeasMag4.Click, btnMeasMag5.Click
        If curHDW Is Nothing Then Exit Sub
        If Not HQST Is Nothing AndAlso Not HQST.QuasiParameters Is Nothing Then
            If HQST.QuasiParameters.Start = False Then
                MessageBox.Show("Please 'START' the system before calibration.", "Field Gain Calibration", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                btnCalibEventState = False
                Exit Sub
            End If
        End If

        ' Reads this channel's resistance from the hardware, shows it to two decimals and records
        ' success for btnMeasMagAll_Click.
        Dim GunIndex As Short = Array.IndexOf(btnMeasMag, sender)
        Dim magres As Single = curHDW.MagnetResistanceQST(GunIndex)
        txtRes(GunIndex).Text = magres.ToString("F2")
        btnCalibEventState = True
    End Sub

    Private Sub btnMeasMagAll_Click(sender As System.Object, e As System.EventArgs) Handles btnMeasMagAll.Click
        ' Measures each enabled channel in order and stops once btnCalibEventState is False after
        ' a step.
        For Each btn In Me.btnMeasMag
            If btn.Enabled Then btnMeasMag_Click(btn, Nothing)
            If btnCalibEventState = False Then Exit For
        Next
    End Sub

    Private Sub btnSaveMagRes_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveMagRes.Click
        If curHDW Is Nothing Then Exit Sub

        Try

            Dim ndx As Integer
            Dim val As Single
            ' Every resistance box is converted and staged, enabled or not, so non-numeric text
            ' throws before anything is sent; the first measurable channel's value also goes to
            ' the main-board resistance field.
            For i As Integer = 0 To txtRes.Length - 1
                ndx = i
                val = CSng(txtRes(ndx).Text)
                UpdateMagRegToEEP(CShort(ndx), val)
                If ndx = firstMagResNdx Then
                    HQST.MainBoardParameters.MainEE.EESetField(Quasi97.clsMainBoard.EEMAINFLDS.HMAGRES, val.ToString("F2"))
                End If
            Next


            btnSaveMagRes.Enabled = False
            ' Each present supply's sub-channel EEPROMs are sent; the main board only when a first
            ' measurable channel exists.
            For i As Integer = 0 To curHDW.MaxQPSNumber - 1
                If curHDW.PSCol(i).Present = True Then
                    For j As Integer = 0 To curHDW.ChannelsPerAxis - 1
                        curHDW.PSCol(i).psEE(j).EESend()
                    Next
                End If
            Next
            If firstMagResNdx <> -1 Then HQST.MainBoardParameters.MainEE.EESend()

        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "btnSaveMagRes_Click")
        Finally
            btnSaveMagRes.Enabled = True
            btnSaveMagRes.Focus()
        End Try


    End Sub

    Private Sub btnCalibAll_Click(sender As System.Object, e As System.EventArgs) Handles btnCalibAll.Click
        ' Reset each run, so if the second pass is declined these zeros are what cmdSavetoEEPROM
        ' writes for the other mode.
        Me.nextModeGain = {"0", "0", "0"}

        For Each btn In Me.btnCalibrateField
            If btn.Enabled Then
                btnCalibrateField_ClickEvent(btn, Nothing)
                If btnCalibEventState = False Then Exit Sub
            End If
        Next

        ' With a loop feature, the mode is switched temporarily, baseIndex points at that mode's
        ' gains and saveToNextMode routes results into nextModeGain.
        If (curHDW.Features And (HardwareFeatures.HasCL Or HardwareFeatures.HasOL)) Then
            Dim baseBaseIndex = Me.baseIndex
            Dim oldMode As Boolean = curHDW.GetClosedLoop()
            Dim modeIndex As Integer = CInt(IIf(oldMode = True, 0, 1))
            Try
                curHDW.SetClosedLoop(Not oldMode, False)
                Me.baseIndex = Me.gainFldIndex(modeIndex)
                Me.saveToNextMode = True
                If MessageBox.Show("Calibration needs to be done for " & Me.modeNames(modeIndex) & " loop mode too.  Do you want to do it now?", "Magnet Field Gain", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    For Each btn In Me.btnCalibrateField
                        If btn.Enabled Then
                            btnCalibrateField_ClickEvent(btn, Nothing)
                            ' Exit Sub here still runs the Finally, which restores the loop mode,
                            ' baseIndex and saveToNextMode.
                            If btnCalibEventState = False Then Exit Sub
                        End If
                    Next
                Else
                    MessageBox.Show("Field Gains for " & Me.modeNames(modeIndex) & " loop mode are reset. Please calibrate the field gains before switching to this mode.", "Magnet Field Gain", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Catch ex As Exception
                ExceptionHandler(ex, ErrModID, "btnCalibAll_Click")
            Finally
                curHDW.SetClosedLoop(oldMode, True)
                Me.baseIndex = baseBaseIndex
                Me.saveToNextMode = False
            End Try
        End If


    End Sub


    ''' <summary>
    ''' With oneForAll, leaving any gain box copies its text to all three so the shared gain stays
    ''' consistent.
    ''' </summary>
    Private Sub _txtFldCalFactor_0_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _txtFldCalFactor_2.Leave, _txtFldCalFactor_1.Leave, _txtFldCalFactor_0.Leave
        If Me.oneForAll = True Then
            Dim txtVal As String = CType(sender, TextBox).Text
            For i As Integer = 0 To Me.txtFldCalFactor.Length - 1
                Me.txtFldCalFactor(i).Text = txtVal
            Next
        End If
    End Sub


End Class

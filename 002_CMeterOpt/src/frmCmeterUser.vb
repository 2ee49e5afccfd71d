' Lets the user back up, read, write and erase the device EEPROM image shown in a grid, manage
' four cable offsets, and calibrate capacitance, all through the shared DeviceObj and the QST
' hardware settings. Each handler gets out early or skips its work when DeviceObj is unset, and
' sends failures to ExceptionHandler. The grid binds to the EEPROM image table on Load, so EEPROM
' reads, writes and copies only need a grid refresh afterwards. Handlers that switch QST relays or
' the EEPROM read-from-file flag save the prior value and put it back in a Finally block.
Imports Quasi97
Imports Quasi97.clsQuasi97
Imports Quasi97.HardwareEnums
Imports Quasi97.clsHardware

Public Class frmCmeterUser
    '--------------------------------------------------------------------- 
    Public DeviceObj As clsHardware
    '--------------------------------------------------------------------- 
    Private Const ErrModID As String = "frmCMeterUser: "
    ''' <summary>
    ''' Four boxes, indexed by channel 0 to 3, that hold offsets measured by Zero Out until Save
    ''' applies them.
    ''' </summary>
    Dim txtNewCableOffs() As TextBox
    ''' <summary>
    ''' Four boxes, indexed by channel 0 to 3, that show the offsets now in DeviceObj; an edit
    ''' applies when the box loses focus.
    ''' </summary>
    Dim txtcurCableOffs() As TextBox
    ''' <summary>
    ''' Maps a tester config code to its display text; any code without an entry is shown as
    ''' "unknown".
    ''' </summary>
    Dim TConfigLookup As New Dictionary(Of Short, String)
    '--------------------------------------------------------------------- 
    Private Sub cmdEEBackup_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEEBackup.Click

        Try

            ' Disabled until the end of the handler so a second click cannot start another run of
            ' the rename sequence.
            cmdEEBackup.Enabled = False

            ' The backup routine writes AllQST.xml, so any existing copy is parked as
            ' prev_AllQST.xml first and put back at the end.
            If IO.File.Exists(AppDataPath & "\EEPROMS\prev_AllQST.xml") Then
                IO.File.Delete(AppDataPath & "\EEPROMS\prev_AllQST.xml")
            End If

            If IO.File.Exists(AppDataPath & "\EEPROMS\AllQST.xml") Then
                IO.File.Move(AppDataPath & "\EEPROMS\AllQST.xml", AppDataPath & "\EEPROMS\prev_AllQST.xml")
            End If

            CType(DeviceObj.EEMain, EEPROM).BackUPEEPROM()

            If IO.File.Exists(AppDataPath & "\EEPROMS\CmeterOpt_EEPROM.xml") Then
                IO.File.Delete(AppDataPath & "\EEPROMS\CmeterOpt_EEPROM.xml")
            End If

            ' Throws if the backup produced no AllQST.xml; the Catch block then still puts the
            ' parked file back.
            IO.File.Move(AppDataPath & "\EEPROMS\AllQST.xml", AppDataPath & "\EEPROMS\CmeterOpt_EEPROM.xml")

            If IO.File.Exists(AppDataPath & "\EEPROMS\prev_AllQST.xml") Then
                IO.File.Move(AppDataPath & "\EEPROMS\prev_AllQST.xml", AppDataPath & "\EEPROMS\AllQST.xml")
            End If

        Catch ex As Exception
            ExceptionHandler("cmdeeBackup", ex, ErrModID)
            ' Only restores when nothing has taken the original name yet, so a parked file never
            ' overwrites one that already exists.
            If IO.File.Exists(AppDataPath & "\EEPROMS\prev_AllQST.xml") AndAlso Not IO.File.Exists(AppDataPath & "\EEPROMS\AllQST.xml") Then
                IO.File.Move(AppDataPath & "\EEPROMS\prev_AllQST.xml", AppDataPath & "\EEPROMS\AllQST.xml")
            End If
        End Try


        cmdEEBackup.Enabled = True
    End Sub
    '--------------------------------------------------------------------- 
    Private Sub btnEEWrite_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnEEWrite.Click

        Dim readfromFile As Boolean

        Try

            btnEEWrite.Enabled = False
            btnEERead.Enabled = False

            Cursor.Current = Cursors.WaitCursor

            ' The EEPROM's own read-from-file setting is saved here so the checkbox can force file
            ' mode for this one send only.
            readfromFile = CType(DeviceObj.EEMain, EEPROM).EEReadFromFile

            If Not chkEEFile.CheckState = CheckState.Unchecked Then
                CType(DeviceObj.EEMain, EEPROM).EEReadFromFile = True
            End If

            Try
                DeviceObj.EEMain.EESend(False)
            Finally
                ' If the checkbox is unchecked, the flag was never changed, so nothing needs
                ' restoring.
                If Not chkEEFile.CheckState = CheckState.Unchecked Then
                    CType(DeviceObj.EEMain, EEPROM).EEReadFromFile = readfromFile
                End If
            End Try

            ' The grid is bound to the EEPROM image table, so a refresh is enough to show the new
            ' state.
            grdEEProm.Refresh()

        Catch exp As Exception

            ExceptionHandler("btnEEWrite:Click", exp, ErrModID)

        End Try

        Cursor.Current = Cursors.Default

        btnEEWrite.Enabled = True
        btnEERead.Enabled = True
    End Sub
    '--------------------------------------------------------------------- 
    Private Sub btnCopy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCopy.Click
        ' Copies the read image into the write image; the grid shows both through its bound table.
        CType(DeviceObj.EEMain, EEPROM).EEImageCopyReadToWrite()
        grdEEProm.Refresh()
    End Sub
    '--------------------------------------------------------------------- 
    Private Sub btnEERead_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnEERead.Click

        Dim readfromFile As Boolean

        Try

            Cursor.Current = Cursors.WaitCursor

            btnEERead.Enabled = False
            btnEEWrite.Enabled = False

            readfromFile = CType(DeviceObj.EEMain, EEPROM).EEReadFromFile

            If Not chkEEFile.CheckState = CheckState.Unchecked Then
                CType(DeviceObj.EEMain, EEPROM).EEReadFromFile = True
            End If

            Try
                DeviceObj.EEMain.EEReceive()
            Finally
                ' Restored whether or not the checkbox changed it; when unchecked this writes back
                ' the same value.
                CType(DeviceObj.EEMain, EEPROM).EEReadFromFile = readfromFile
            End Try

            grdEEProm.Refresh()

        Catch exp As Exception
            ExceptionHandler("btnEERead", exp, ErrModID)

        End Try

        Cursor.Current = Cursors.Default

        btnEERead.Enabled = True
        btnEEWrite.Enabled = True
    End Sub
    '--------------------------------------------------------------------- 
    Private Sub cmdEraseEE_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEraseEE.Click

        Dim ButtonPressed As MsgBoxResult

        Try

            cmdEraseEE.Enabled = False

            ButtonPressed = MyMesgBox("Are you sure you want to Erase contents of " & CType(DeviceObj.EEMain, EEPROM).iD & "?", MsgBoxStyle.YesNo, "NoiseApp")

            If ButtonPressed = MsgBoxResult.Yes Then
                CType(DeviceObj.EEMain, EEPROM).EEErase()

                ' Reuses the Read handler so the grid shows the erased contents at once, including
                ' its file-mode handling.
                btnEERead_Click(btnEERead, New System.EventArgs())

            End If

        Catch ex As Exception
            ExceptionHandler("cmeEraseEE", ex, ErrModID)
        End Try

        cmdEraseEE.Enabled = True

    End Sub
    '--------------------------------------------------------------------- 
    Public Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Try
            ' Columns come from the designer, not from the bound table, so only the defined
            ' columns are shown.
            grdEEProm.AutoGenerateColumns = False

            DoubleBufferedDGV(Me.grdEEProm, True)

            '---------------------------------------------- 
            ReDim txtNewCableOffs(3)

            ' Maps the designer's separate New offset boxes to channel indexes so the other
            ' handlers can loop over 0 to 3.
            txtNewCableOffs(0) = _txtCableOffs_0
            txtNewCableOffs(1) = _txtCableOffs_1
            txtNewCableOffs(2) = _txtCableOffs_2
            txtNewCableOffs(3) = _txtCableOffs_3

            '---------------------------------------------- 
            ReDim txtcurCableOffs(3)

            txtcurCableOffs(0) = txtCurCableOffs_0
            txtcurCableOffs(1) = txtCurCableOffs_1
            txtcurCableOffs(2) = txtCurCableOffs_2
            txtcurCableOffs(3) = txtCurCableOffs_3

            TConfigLookup.Clear()
            ' Codes 1 and 8 are the only tester configs with names; RefreshCurCableOffsets shows
            ' "unknown" for any other code.
            TConfigLookup.Add(1, "HSA / HDA")
            TConfigLookup.Add(8, "2xBar_G3 / 2xHGA_G3")

            ' Starts at 1 because channel 0 is hooked up after the Try block below; every Current
            ' box ends up with the same LostFocus handler.
            For index As Integer = 1 To 3
                AddHandler txtcurCableOffs(index).LostFocus, AddressOf txtCurCableOffs_LostFocus
            Next

        Catch exp As Exception
            ExceptionHandler("New", exp, ErrModID)

        End Try

        ' These handlers are attached by AddHandler rather than Handles clauses, so each is
        ' attached only once here in the constructor.
        AddHandler cmdZeroOut.Click, AddressOf cmdZeroOut_Click
        AddHandler cmdSave.Click, AddressOf cmdSave_Click
        AddHandler txtCurCableOffs_0.LostFocus, AddressOf txtCurCableOffs_LostFocus

    End Sub
    '--------------------------------------------------------------------- 
    ''' <summary>
    ''' Just refresh the cable offset info when we are activated. 
    ''' </summary>
    Private Sub frmCmeterUser_Activated(sender As Object, e As System.EventArgs) Handles Me.Activated
        RefreshCurCableOffsets()
    End Sub
    '------------------------------------------------------------------------------------
    ''' <summary>
    ''' Ask for a password to unlock the EEProm Write column 
    ''' </summary>
    Private Sub frmCmeterUser_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DoubleClick, fmeEEPROM.DoubleClick, fmeCableOffsets.DoubleClick, fmeCalCap.DoubleClick

        Dim pass_str As String

        ' A matching entry makes the EEPROM grid's Write column editable and shows it in normal
        ' text colour; any other entry leaves the form unchanged.
        pass_str = InputBox("Please enter passsword", "CmeterOpt")

        If pass_str = "Quasi97" Then
            colWrite.ReadOnly = False
            colWrite.DefaultCellStyle.ForeColor = SystemColors.WindowText
        End If

    End Sub
    '------------------------------------------------------------------------------------
    Private Sub frmCmeterUser_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            ' A form opened without a device skips grid binding and offset display, and every
            ' other handler then does nothing or fails into ExceptionHandler.
            If DeviceObj Is Nothing Then Exit Sub

            grdEEProm.DataSource = CType(DeviceObj.EEMain, EEPROM).EEImg.Table

            RefreshCurCableOffsets()

        Catch ex As Exception
            ExceptionHandler("Load", ex, ErrModID)

        End Try

    End Sub
    '------------------------------------------------------------------------------------------
    Public Sub RefreshCurCableOffsets()

        Dim count As Short

        If DeviceObj Is Nothing Then Exit Sub

        Try

            For count = 0 To 3
                ' The default indexer of DeviceObj gives the offset for each channel, shown as
                ' text in the matching Current box.
                txtcurCableOffs(count).Text = DeviceObj(count)
            Next count

            ' The tooling serial number is shown only for a known tester config; otherwise both
            ' fields read "unknown".
            If TConfigLookup.ContainsKey(CMeterOpt.QST.QSTHardware.TesterConfig) Then
                txtTesterConfig.Text = TConfigLookup(CMeterOpt.QST.QSTHardware.TesterConfig)
                txtToolingSN.Text = DeviceObj.LastDetectedT_SN
            Else
                txtTesterConfig.Text = "unknown"
                txtToolingSN.Text = "unknown"
            End If

        Catch ex As Exception
            ExceptionHandler("RefreshCurCableOffsets", ex, ErrModID)

        End Try

    End Sub
    '------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Measures the open tooling's cable offsets (relays switched to the QST meanwhile) and shows
    ''' them under New; they are stored by Apply and Save.
    ''' </summary>
    Private Sub cmdZeroOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim lastSetting As Boolean

        If DeviceObj Is Nothing Then Exit Sub

        ' The relay setting is saved so the Finally block puts it back even if zeroing throws.
        lastSetting = QST.QSTHardware.RelaysSwitch

        Try
            QST.QSTHardware.RelaysSwitch = True
            ' Measures new offsets into DeviceObj without storing them, then copies them into the
            ' New boxes; Save stores them later.
            DeviceObj.ZeroOutCablingNoSave()

            For count As Short = 0 To 3
                txtNewCableOffs(count).Text = DeviceObj(count)
            Next count

        Catch ex As Exception
            ExceptionHandler("cmdZeroOut", ex, ErrModID)
        Finally
            QST.QSTHardware.RelaysSwitch = lastSetting
        End Try

    End Sub
    '------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Applies the New offsets (a box left at "-" keeps its channel's offset) and stores them in
    ''' the cal file for the current tester config and tooling serial number.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If DeviceObj Is Nothing Then Exit Sub

        Try
            For count As Short = 0 To 3
                ' Non-numeric text, such as "-" or blank, is skipped, so that channel keeps its
                ' current offset. For example, "0.5" in box 2 sets channel 2 to 0.5.
                If IsNumeric(txtNewCableOffs(count).Text) Then DeviceObj(count) = CSng(txtNewCableOffs(count).Text)
            Next count

            ' Stored only after all four channels are updated, then the Current boxes are refilled
            ' from the device.
            DeviceObj.StoreParameters()

            RefreshCurCableOffsets()

        Catch ex As Exception
            ExceptionHandler("cmdSave", ex, ErrModID)

        End Try

    End Sub
    '------------------------------------------------------------------------------------------
    ''' <summary>
    ''' An offset typed under Current applies to its channel (the box's Tag) at once.
    ''' </summary>
    Private Sub txtCurCableOffs_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If DeviceObj Is Nothing Then Exit Sub

        ' The channel comes from the sender's Tag and indexes txtcurCableOffs, so each Tag must be
        ' in 0 to 3.
        Dim idx As Short = sender.Tag

        If IsNumeric(txtcurCableOffs(idx).Text) Then DeviceObj(idx) = CSng(txtcurCableOffs(idx).Text)
        ' Writes the device value back to the box, so invalid input reverts to the offset in
        ' effect.
        txtcurCableOffs(idx).Text = DeviceObj(idx)

    End Sub
    '------------------------------------------------------------------------------------------
    Private Sub cmdRestore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRestore.Click

        Try

            ' Reloads settings for the tester config of the last program load, discarding offsets
            ' applied but not stored, then shows what was reloaded.
            DeviceObj.LoadProgram2(DeviceObj.LastProgramLoadT_Config)

            RefreshCurCableOffsets()

        Catch ex As Exception
            ExceptionHandler("Restore", ex, ErrModID)

        End Try

    End Sub
    '------------------------------------------------------------------------------------------
    Private Sub cmdShowFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShowFile.Click

        Try

            ' Opens Explorer on the folder that holds the device's database file, not the file
            ' itself.
            Process.Start("explorer.exe", IO.Path.GetDirectoryName(DeviceObj.dbFileName))

        Catch ex As Exception
            ExceptionHandler("Restore", ex, ErrModID)

        End Try

    End Sub
    '-----------------------------------------------------------------------------------
    Private Sub cmdCalibrateCap_Click(sender As System.Object, e As System.EventArgs) Handles cmdCalibrateCap.Click

        Dim TesterConfig_Cur As Boolean

        If DeviceObj Is Nothing Then
            Exit Sub
        End If

        ' The relay setting is saved before the Try so the Finally block can restore it on every
        ' exit path, including a cancelled prompt.
        TesterConfig_Cur = QST.QSTHardware.RelaysSwitch

        Try
            Dim ToolingField As String

            If MessageBox.Show(Me, "Ensure that tooling is NOT connected and click OK to continue. Otherwise click cancel, power down the QST and disconnect the tooling.", "CMeterOpt Calibrate Cap", MessageBoxButtons.OKCancel, MessageBoxIcon.Error) <> DialogResult.OK Then
                Exit Sub
            End If

            QST.QSTHardware.RelaysSwitch = True
            ' Reads the buffer-board EEPROM to see whether tooling is attached before calibrating.
            QST.HSABuffBoardParams.BuffEE.EEReceive()

            ToolingField = CType(QST.HSABuffBoardParams.BuffEE, EEPROM).EEGetReadField(0)

            ' A first field that matches neither the EEPROM.STRING255 nor the EEPROM.STRING0
            ' constant counts as tooling present, and calibration stops.
            If Not (ToolingField = EEPROM.STRING255) And Not (ToolingField = EEPROM.STRING0) Then
                MessageBox.Show(Me, "Detected some tooling - calibration will not continue. Disconnect the tooling and then retry, or use CMeterOpt diagnostics menu.", "CMeterOpt Calibrate Capacitance", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            Dim MeasCapFloat As Single
            cmdCalibrateCap.Enabled = False

            ' The calibration changes the EEPROM image, so the bound grid is refreshed at once.
            DeviceObj.CalibrateCap()
            Me.grdEEProm.Refresh()

            DeviceObj.StartMeasure(DvcMode.Capacitance, 0, 0)

            If DeviceObj.LoadResultsNew() Then
                ' The capacitance is rounded to one decimal place and then checked against the
                ' 3900 target below.
                MeasCapFloat = Math.Round(DeviceObj.GetCapacitance(4, True), 1)

                txtRefCap.Text = MeasCapFloat.ToString("F1")
                ' Passes within 10 of 3900. For example, 3895.3 gives a difference of 4.7 and
                ' passes, while 3911.0 gives 11.0 and fails with the hardware warning.
                If Math.Abs(MeasCapFloat - 3900) < 10 Then
                    If MessageBox.Show(Me, "Do you wish to save to EEPROM.", "CMeterOpt Calibrate Capacitance", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.Yes Then
                        ' The EEPROM write is optional; the cable offsets are flushed either way
                        ' once the value is in range.
                        DeviceObj.EEMain.EESend(False)

                    End If
                    MessageBox.Show(Me, "Please zero out cable offsets", "CMeterOpt Calibrate Capacitance", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' Flushes the old cable offsets, since the user is told to zero them out again
                    ' after the calibration.
                    DeviceObj.FlushCableOffsets()
                Else
                    MessageBox.Show(Me, "Failed to calibrate. Please check your hardware.", "CMeterOpt Calibrate Capacitance", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If

            End If

        Catch ex As Exception
            ExceptionHandler("cmdCalibrateCap", ex, ErrModID)
        Finally
            ' Runs on every exit, including the two early Exit Sub paths: it clears the QST start
            ' flag, restores the relays and re-enables the button.
            QST.QuasiParameters.Start = False
            QST.QSTHardware.RelaysSwitch = TesterConfig_Cur
            cmdCalibrateCap.Enabled = True
        End Try
    End Sub

    Private Sub fmeCalCap_Enter(sender As System.Object, e As System.EventArgs) Handles fmeCalCap.Enter

    End Sub

    Private Sub fmeEEPROM_Enter(sender As System.Object, e As System.EventArgs) Handles fmeEEPROM.Enter

    End Sub

    Private Sub grdEEProm_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdEEProm.CellContentClick

    End Sub
End Class

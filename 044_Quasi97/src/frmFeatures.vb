' Shows the tester's feature flags as checkboxes and writes each change straight back to CurHdw.
' Load reads each flag with CheckFeatureBit, one power of two per box (1 to 256), and each
' CheckedChanged handler passes that same value to SetFeature. Two boxes set global flags instead,
' and the random-results box also loads randomsman.csv into gRandomSMANArray. chkClose turns the
' sensors off around EESend and EEReceive, sets the air actuator value, refreshes the diagnostics
' EEPROM grid and closes the form.
Imports System.IO

Friend Class frmFeatures
	Inherits System.Windows.Forms.Form

    Private Sub chkAirActuator_lostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAirActuator.CheckedChanged
        ' Checked is True (-1 as a number) or False (0), so multiplying by -1 gives 1 or 0;
        ' ticking this box calls SetFeature(16, 1).
        CurHdw.SetFeature(16, chkAirActuator.Checked * -1)

    End Sub

    Private Sub chkBypassTestNotAvail_checkedchanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkBypassTestNotAvail.CheckedChanged
        ' Stores the raw CheckState, which is 0 for Unchecked, 1 for Checked or 2 for
        ' Indeterminate.
        ByPassTestNAFlag = chkBypassTestNotAvail.CheckState
    End Sub


    Private Sub chkClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkClose.Click

        'turn off sensors in case RAW/Detail form was open
        CurHdw.SensorsEnabled = False

        MainBrd.MainEE.EESend(False)
        MainBrd.MainEE.EEReceive()
        ' Sensors are switched back on only after EEReceive returns.
        CurHdw.SensorsEnabled = True
        ' AirActuator is set to 2 when the box is ticked and to 0 otherwise, after the EEPROM
        ' exchange.
        If (chkAirActuator.Checked) Then
            CurHdw.AirActuator = 2
        Else
            CurHdw.AirActuator = 0
        End If

        ofrmDiag.grdEEPROM.Refresh()

        Me.Close()
        Exit Sub

    End Sub

    Private Sub chkDisableMagnetOverheat_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkDisableMagnetOverheat.CheckedChanged
        CurHdw.SetFeature(128, chkDisableMagnetOverheat.Checked * -1)

    End Sub

    Private Sub chkDisableVRegVerify_lostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkDisableVRegVerify.CheckedChanged
        CurHdw.SetFeature(32, chkDisableVRegVerify.Checked * -1)

    End Sub

    Private Sub chkDisTesterConfigLimit_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkDisTesterConfigLimit.CheckedChanged
        CurHdw.SetFeature(256, chkDisTesterConfigLimit.Checked * -1)

    End Sub

    Private Sub chkFastTransferCurve_lostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkFastTransferCurve.CheckedChanged
        CurHdw.SetFeature(4, chkFastTransferCurve.Checked * -1)

    End Sub

    Private Sub chkHighField_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkHighField.CheckedChanged
        CurHdw.SetFeature(64, chkHighField.Checked * -1)

    End Sub


    Private Sub chkInnerSensor_lostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkInnerSensor.CheckedChanged
        CurHdw.SetFeature(1, chkInnerSensor.Checked * -1)

    End Sub

    Private Sub chkRandomTestResults_checkedchanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkRandomTestResults.CheckedChanged
        Dim count As Integer
        'if random test results then read in the random sman file
        Dim str As String = ""

        Try
            ' The flag is set and the file is read on every change, whether the box was ticked or
            ' cleared.
            gRandomTestResultsMode = chkRandomTestResults.CheckState
            ' If the file is missing, the StreamReader constructor throws, the outer handler
            ' reports it, and gRandomSMANArray keeps its earlier contents.
            Using readFile As StreamReader = New StreamReader(AppDataUserPath & "\randomsman.csv")
                Try
                    ' Holds at most 30001 values. A longer file, or a line that CInt cannot
                    ' convert, ends the read at the catch below and the array is trimmed to the
                    ' values read so far. An empty file leaves a zero-length array.
                    ReDim gRandomSMANArray(30000)
                    Do Until readFile.EndOfStream()
                        str = readFile.ReadLine
                        gRandomSMANArray(count) = CInt(str)
                        count += 1
                    Loop
                Catch ex As Exception
                    ExceptionHandler("chkrandomtestresults0", ex, "frmFeatures")
                Finally
                    ' Runs even after an error, so with 5 good lines before a bad one, count is 5
                    ' and the array keeps indices 0 to 4.
                    ReDim Preserve gRandomSMANArray(count - 1)
                End Try
                readFile.Close()
            End Using
        Catch ex As Exception
            ExceptionHandler("chkrandomtestresults", ex, "frmFeatures")
        End Try
    End Sub

    Private Sub chkStaticTests_lostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkStaticTests.CheckedChanged
        CurHdw.SetFeature(8, chkStaticTests.Checked * -1)

    End Sub


    Private Sub chkTempControl_lostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkTempControl.CheckedChanged
        CurHdw.SetFeature(2, chkTempControl.Checked * -1)

    End Sub

    Private Sub frmFeatures_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' Setting Checked to a new value raises CheckedChanged, so each box loaded as ticked calls
        ' its handler at once, writing the same bit back through SetFeature; chkRandomTestResults
        ' likewise reads the file if its state changes here.
        chkInnerSensor.Checked = CurHdw.CheckFeatureBit(1)
        chkTempControl.Checked = CurHdw.CheckFeatureBit(2)
        chkFastTransferCurve.Checked = CurHdw.CheckFeatureBit(4)
        chkStaticTests.Checked = CurHdw.CheckFeatureBit(8)
        chkAirActuator.Checked = CurHdw.CheckFeatureBit(16)
        chkDisableVRegVerify.Checked = CurHdw.CheckFeatureBit(32)
        chkDisableMagnetOverheat.Checked = CurHdw.CheckFeatureBit(128)
        chkDisTesterConfigLimit.Checked = CurHdw.CheckFeatureBit(256)
        chkHighField.Checked = CurHdw.CheckFeatureBit(64)
        chkBypassTestNotAvail.CheckState = ByPassTestNAFlag
        chkRandomTestResults.CheckState = CLogic(gRandomTestResultsMode)

    End Sub


    Private Sub frmFeatures_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason

        ' Runs on every close, including the window's close button, so the grid is refreshed even
        ' when chkClose_Click is not used, and a second time after it.
        ofrmDiag.grdEEPROM.Refresh()

        ' Cancel is written back unchanged, so this handler never blocks closing.
        eventArgs.Cancel = Cancel
    End Sub
End Class

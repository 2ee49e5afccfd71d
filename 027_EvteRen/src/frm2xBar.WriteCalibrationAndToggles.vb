' Calibrates the writer rows and drives several hardware diagnostics and toggles on DeviceObj from
' this form. CalcWrCurOne fits the measured points in wrCalVals for one row at a time. It stores
' the coefficients in WrCal for grdWRCal and writes them to the device's write calibration
' factors, and editing a coefficient cell writes that single factor directly. Both paths briefly
' switch DeviceObj.SliderType to reach the UP or DOWN set and then restore it. The ISO ground test
' and the writer measurement append readings to lstFeedBack, while tmrToggleGains cycles a list of
' DC gains and a timer made at runtime cycles the elg0 pin through the shared teout handler until
' a checkbox handshake stops it.
Imports System.ComponentModel
Imports System.IO.Ports
Imports Microsoft.VisualBasic

Partial Friend Class frm2xBar
    Inherits System.Windows.Forms.Form
    Implements frmMain.subForm

    Private com232 As SerialPort = New SerialPort
    Private NeedsFormReset As Boolean = False
    Private RefVoltages() As Byte = {0, 1, 1, 2, 0}

    Private Class eADC
        Public Property channel As Byte = 0
        Public Property gainsel As Byte = 0
        Public Property refvoltage As Byte = 0
        Public Property Gain As Single = 1.0
        Public Property Offs As Single = 0.0
        Public Property currentvoltage As Single = 0.0
    End Class
    Private Class eDAC
        Public Property Range As String = ""
        Public Property Gain As Single = 1.0
        Public Property Offs As Single = 0.0
        Public Sub New(ByVal Rng As String)
            Range = Rng
        End Sub
    End Class
    Private ADCCalibration As New BindingList(Of eADC)
    Private DACCalibration As New BindingList(Of eDAC)
    Private Class ERegs
        Public Property BitName As String = ""
        Public Property WR As Boolean
        Public Property RD As Boolean
        Public Property RegAddr As Short
        Public Property BitMask As Integer
        Public Sub New(ByVal btName As String)
            BitName = btName
        End Sub
    End Class
    Private FECtlReg As New BindingList(Of ERegs)
    Partial Private Class eWrCal
    End Class
    ''' <summary>
    ''' WrCal holds the fitted coefficients shown in grdWRCal, one row per index j used by
    ''' CalcWrCurOne; wrCalVals holds the measured points, each giving a TargetRes and an AllVals
    ''' entry per row.
    ''' </summary>
    Private WrCal As New BindingList(Of eWrCal)
    Private wrCalVals As New BindingList(Of eWrCalVals)

    Public WithEvents chkAuxWR As System.Windows.Forms.CheckBox

    Private Sub cmdRemove_Click(sender As System.Object, e As System.EventArgs) Handles cmdRemove.Click
        Try
            ' With nothing selected SelectedIndex is -1, RemoveAt throws, and the empty Catch
            ' leaves the list unchanged.
            Dim curSelected As Short = CShort(lstWrCal.SelectedIndex)
            wrCalVals.RemoveAt(curSelected)
            ' ResetBindings makes controls bound to wrCalVals re-read the list after the removal.
            wrCalVals.ResetBindings()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub cmdWrCalCalc_Click(sender As System.Object, e As System.EventArgs) Handles cmdWrCalCalc.Click
        ' Fewer than three points is refused before any fit is attempted, so the regression always
        ' receives at least three samples.
        If wrCalVals.Count < 3 Then
            gUserMsgBox("Not enought data points for writer calibration. Please add more points.")
            Exit Sub
        End If

        Try

            ' Fits rows 0 to 3 in turn; each call shows its own result message and writes to the
            ' device, so one click gives four messages.
            For i As Short = 0 To 3
                CalcWrCurOne(i)
            Next
                WrCal.ResetBindings()
                wrCalVals.ResetBindings()
        Catch ex As Exception
            modMain.ExceptionHandler("cmdWrCalCalc", ex, ErrModID)
        End Try
    End Sub
    Private Sub cmdCalcWrCalOne_Click(sender As System.Object, e As System.EventArgs) Handles cmdCalcWrCalOne.Click
        If wrCalVals.Count < 3 Then
            gUserMsgBox("Not enought data points for writer calibration. Please add more points.")
            Exit Sub
        End If

        Try
            ' The grid's current row index is used as j, so row 2 is fitted against AllVals(2) and
            ' stored in WrCal row 2 and in the DOWN slider's row 0.
            CalcWrCurOne(CShort(grdWRCal.CurrentCell.RowIndex))
            wrCalVals.ResetBindings()
            WrCal.ResetBindings()
        Catch ex As Exception
            modMain.ExceptionHandler("cmdCalcWrCalOne ", ex, ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' Builds X from each point's TargetRes and Y from its AllVals(j), passes them to RegressionQ,
    ''' and stores the returned A, B, C both in WrCal(j) and in the device factors.
    ''' </summary>
    Public Sub CalcWrCurOne(ByVal j As Short)
        Dim WrX() As Double
        ' Arrays are sized Count + 1 and filled from index 1, leaving index 0 at zero; UBound,
        ' equal to Count, is passed as the point count. Example: 4 points give indices 0 to 4,
        ' data in 1 to 4, count 4.
        ReDim Preserve WrX(wrCalVals.Count)
        Dim WrY() As Double
        ReDim Preserve WrY(UBound(WrX))

        Dim A As Double
        Dim B As Double
        Dim C As Double
        Dim S As Double
        Dim N As Short
        Dim prevMode As Short
        Dim prevRow As Short
        For i As Short = 0 To wrCalVals.Count - 1
            WrX(i + 1) = wrCalVals.Item(i).TargetRes
            WrY(i + 1) = wrCalVals.Item(i).AllVals(j)
        Next
        ' A, B, C and S come back by reference; S is shown to the user scaled by 100, and N is not
        ' used afterwards.
        Call Quasi97.regress.RegressionQ(WrY, WrX, CShort(UBound(WrX)), A, B, C, S, N)
        gUserMsgBox("The calibration for row " & j.ToString & " showed R = " & modMain.FormatEENum(100 * S))
        WrCal.Item(j).CalA = CSng(A)
        WrCal.Item(j).CalB = CSng(B)
        WrCal.Item(j).CalC = CSng(C)

        prevMode = DeviceObj.SliderType
        ' Rows map to device slots by j Mod 2 and to the slider by j \ 2: j = 0 and 1 go to UP
        ' rows 0 and 1, j = 2 and 3 to DOWN rows 0 and 1.
        prevRow = CShort(j Mod 2)
        ' SliderType is switched so that WriteCalibrationFactor addresses the chosen slider's set;
        ' the user's mode is put back after the three writes.
        DeviceObj.SliderType = CShort(IIf(j \ 2 = 0, cls2xBarG3.SliderMode.UP, cls2xBarG3.SliderMode.DOWN))
        ' Factor index 2 takes A and index 0 takes C, the same order grdWRCal uses for columns 3,
        ' 4 and 5.
        DeviceObj.WriteCalibrationFactor(prevRow, 2) = CSng(A)
            DeviceObj.WriteCalibrationFactor(prevRow, 1) = CSng(B)
        DeviceObj.WriteCalibrationFactor(prevRow, 0) = CSng(C)

        DeviceObj.SliderType = prevMode
    End Sub
    Private Sub grdWRCal_CellValueChanged(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdWRCal.CellValueChanged
        ' Ignores changes raised before a device exists or while the grid has no current cell.
        If Not DeviceObj Is Nothing AndAlso Not grdWRCal.CurrentCell Is Nothing Then
            Try
                Dim prevMode As Short = DeviceObj.SliderType
                ' Same row-to-slider mapping as CalcWrCurOne; e.g. an edit in row 3 writes DOWN
                ' slider row 1.
                Dim prevRow As Short = CShort(e.RowIndex Mod 2)
                DeviceObj.SliderType = CShort(IIf(e.RowIndex \ 2 = 0, cls2xBarG3.SliderMode.UP, cls2xBarG3.SliderMode.DOWN))
                ' Columns 3, 4, 5 write factor indices 2, 1, 0; any other column writes nothing
                ' but still switches and restores SliderType.
                Select Case e.ColumnIndex
                    Case 3
                        ' A value Single.Parse cannot read is reported through ExceptionHandler
                        ' and no factor is written.
                        DeviceObj.WriteCalibrationFactor(prevRow, 2) = Single.Parse(grdWRCal.CurrentCell.Value)
                    Case 4
                        DeviceObj.WriteCalibrationFactor(prevRow, 1) = Single.Parse(grdWRCal.CurrentCell.Value)
                    Case 5
                        DeviceObj.WriteCalibrationFactor(prevRow, 0) = Single.Parse(grdWRCal.CurrentCell.Value)
                End Select
                DeviceObj.SliderType = prevMode
            Catch ex As Exception
                modMain.ExceptionHandler("grdWrCal ", ex, ErrModID)
            End Try
        End If
    End Sub

    Private Sub cmdISOGNDTest_Click(sender As System.Object, e As System.EventArgs) Handles cmdISOGNDTest.Click
        Try
            ' Cancelling the prompt returns before the device is touched.
            If gUserMsgBox("Please disconnect the probe card, then click OK to continue.", vbOKCancel) = MsgBoxResult.Cancel Then Exit Sub
            With DeviceObj

                ' Sets the gain and routes both dfh0 and elg0 to ELGA with aux bias kept on in
                ' read mode before any reading is taken.
                .DCGainSelect = 4
                .SafeSwitch(cls2xBarG3.eDACCHAN.dfh0, cls2xBarG3.eELGPins.ELGA, cls2xBarG3.EAuxMode.mode2ma, 1.0F, 1.0F, True)
                .SafeSwitch(cls2xBarG3.eDACCHAN.elg0, cls2xBarG3.eELGPins.ELGA, cls2xBarG3.EAuxMode.mode2ma, 1.0F, 1.0F, True)
                .AuxBiasOnInReadMode(cls2xBarG3.eDACCHAN.dfh0) = True
                .AuxBiasOnInReadMode(cls2xBarG3.eDACCHAN.elg0) = True
                ' Each block follows one pattern: floating, select the mux, read channels 0 and 1,
                ' ground with that output's own single-bit value, read again. List lines start
                ' with F for floating and G for grounded.
                .ISOGroundOutputs = 0 ''set to floating
                .MuxAddr = 252
                lstFeedBack.Items.Add("F AUX_0: " & .ReadVolt(0, 10).ToString("F2") & "V")
                lstFeedBack.Items.Add("F AUX_1: " & .ReadVolt(1, 10).ToString("F2") & "V")
                .ISOGroundOutputs = 4 ''set to ground
                lstFeedBack.Items.Add("G AUX_0: " & .ReadVolt(0, 10).ToString("F2") & "V")
                lstFeedBack.Items.Add("G AUX_1: " & .ReadVolt(1, 10).ToString("F2") & "V")

                .ISOGroundOutputs = 0 ''set to floating
                .MuxAddr = 253
                lstFeedBack.Items.Add("F ELGA_0: " & .ReadVolt(0, 10).ToString("F2") & "V")
                lstFeedBack.Items.Add("F ELGA_1: " & .ReadVolt(1, 10).ToString("F2") & "V")
                .ISOGroundOutputs = 16 ''set to ground
                lstFeedBack.Items.Add("G ELGA_0: " & .ReadVolt(0, 10).ToString("F2") & "V")
                lstFeedBack.Items.Add("G ELGA_1: " & .ReadVolt(1, 10).ToString("F2") & "V")

                .ISOGroundOutputs = 0 ''set to floating
                ' elg0 is moved to the next pin before each remaining block, while dfh0 stays on
                ' ELGA.
                .SafeSwitch(cls2xBarG3.eDACCHAN.elg0, cls2xBarG3.eELGPins.ELGB, cls2xBarG3.EAuxMode.mode2ma, 1.0F, 1.0F, True)
                .MuxAddr = 254
                lstFeedBack.Items.Add("F ELGB_0: " & .ReadVolt(0, 10).ToString("F2") & "V")
                lstFeedBack.Items.Add("F ELGB_1: " & .ReadVolt(1, 10).ToString("F2") & "V")
                .ISOGroundOutputs = 32 ''set to ground
                lstFeedBack.Items.Add("G ELGB_0: " & .ReadVolt(0, 10).ToString("F2") & "V")
                lstFeedBack.Items.Add("G ELGB_1: " & .ReadVolt(1, 10).ToString("F2") & "V")

                .ISOGroundOutputs = 0 ''set to floating
                .SafeSwitch(cls2xBarG3.eDACCHAN.elg0, cls2xBarG3.eELGPins.ELGC, cls2xBarG3.EAuxMode.mode2ma, 1.0F, 1.0F, True)
                .MuxAddr = 127
                ' ELGC readings are rounded to two decimals as text, converted back and negated,
                ' so they show with the opposite sign and without fixed formatting, e.g. a reading
                ' of 1.50 appears as -1.5.
                lstFeedBack.Items.Add("F ELGC_0: " & (-CDbl(.ReadVolt(0, 10).ToString("F2"))) & "V")
                lstFeedBack.Items.Add("F ELGC_1: " & (-CDbl(.ReadVolt(1, 10).ToString("F2"))) & "V")
                .ISOGroundOutputs = 2 ''set to ground
                lstFeedBack.Items.Add("G ELGC_0: " & (-CDbl(.ReadVolt(0, 10).ToString("F2"))) & "V")
                lstFeedBack.Items.Add("G ELGC_1: " & (-CDbl(.ReadVolt(1, 10).ToString("F2"))) & "V")

                .ISOGroundOutputs = 0 ''set to floating
                .SafeSwitch(cls2xBarG3.eDACCHAN.elg0, cls2xBarG3.eELGPins.ELGD, cls2xBarG3.EAuxMode.mode2ma, 1.0F, 1.0F, True)
                ' Only the ELGD block also sets ISOMuxAddr.
                .ISOMuxAddr = 48
                .MuxAddr = 248
                lstFeedBack.Items.Add("F ELGD_0: " & .ReadVolt(0, 10).ToString("F2") & "V")
                lstFeedBack.Items.Add("F ELGD_1: " & .ReadVolt(1, 10).ToString("F2") & "V")
                .ISOGroundOutputs = 64 ''set to ground
                lstFeedBack.Items.Add("G ELGD_0: " & .ReadVolt(0, 10).ToString("F2") & "V")
                lstFeedBack.Items.Add("G ELGD_1: " & .ReadVolt(1, 10).ToString("F2") & "V")

                ' Outputs are left floating after the last reading.
                .ISOGroundOutputs = 0 ''set to floating
            End With
            ' Cycles RelaysSwitch off then on once the test is done; the "-" line separates this
            ' run from later feedback.
            curHDW.RelaysSwitch = False : curHDW.RelaysSwitch = True
            lstFeedBack.Items.Add("-")
        Catch ex As Exception
            modMain.ExceptionHandler("cmdISOGNDTest ", ex, ErrModID)
        End Try
    End Sub

    Private Sub chkAuxWR_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkAuxWR.CheckedChanged
        If chkAuxWR.Checked Then
            DeviceObj.ELGPins(cls2xBarG3.eDACCHAN.dfh0) = cls2xBarG3.eELGPins.ELGB
        Else
            DeviceObj.ELGPins(cls2xBarG3.eDACCHAN.dfh0) = cls2xBarG3.eELGPins.ELGA
        End If
    End Sub

    Private Sub cmdMeasWr_Click(sender As System.Object, e As System.EventArgs) Handles cmdMeasWr.Click
        Try
            With DeviceObj
                .MuxAddr = 50
                ' ReadVolt's result is multiplied by 1000 for display in mV.
                lstFeedBack.Items.Add("WR_0: " & (1000 * .ReadVolt(0, 10)).ToString("F2") & "mV")
                lstFeedBack.Items.Add("WR_1: " & (1000 * .ReadVolt(1, 10)).ToString("F2") & "mV")
                ' After reading, the mux is left at an address chosen by the current slider mode,
                ' not at 50 in every case.
                If DeviceObj.SliderType = cls2xBarG3.SliderMode.UP Then
                    .MuxAddr = 84 ''READ2-Down
                Else
                    .MuxAddr = 50 ''set back to UP
                End If
            End With
        Catch ex As Exception
            modMain.ExceptionHandler("cmdMeasWr ", ex, ErrModID)
        End Try
    End Sub

    Private Sub chkCheckContact_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkCheckContact.CheckedChanged
        DeviceObj.EnableCheckContact = chkCheckContact.Checked
    End Sub

    Private Sub chkToggleGain_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkToggleGain.CheckedChanged
        ' tmrToggleGains is shared with cmdRunStressBias; either control turns it on or off.
        tmrToggleGains.Enabled = chkToggleGain.Checked
    End Sub

    Private Sub tmrToggleGains_Tick(sender As System.Object, e As System.EventArgs) Handles tmrToggleGains.Tick
        Try
            ' Stopping the timer first means the next tick is counted from the end of the loop,
            ' since re-enabling restarts the interval.
            tmrToggleGains.Enabled = False
            ' Val gives 0 for text that does not start with a number, leaving no pause between
            ' gains.
            Dim delayT As Single = CSng(Val(txtGainsDelay.Text))
            ' Example: gains "1;4" with delay 50 sets gain 1, waits 50 ms, sets gain 4, waits 50
            ' ms.
            Dim gains As String() = txtGains.Text.Split(";"c)
            For i As Integer = 0 To UBound(gains)
                ' An entry Short.Parse cannot read goes to ExceptionHandler, and the timer stays
                ' off because the re-arm line is not reached.
                DeviceObj.DCGainSelect = Short.Parse(gains(i))
                Threading.Thread.Sleep(CInt(delayT))
            Next
            ' Re-armed only while chkToggleGain is checked, so a run started from cmdRunStressBias
            ' alone makes a single pass.
            tmrToggleGains.Enabled = chkToggleGain.Checked
        Catch ex As Exception
            modMain.ExceptionHandler("ToggleGains ", ex, ErrModID)
        End Try
    End Sub

    Private Sub chkToggleELG_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkToggleELG.CheckedChanged
        ' Static keeps the timer between calls, so the unchecked branch can see the one started
        ' earlier.
        Static tmrToggleELG As System.Windows.Forms.Timer
        If chkToggleELG.Checked Then
            Try
                ' Toggling needs RelaysSwitch on; clearing Checked here re-enters this handler in
                ' its unchecked branch.
                If Not curHDW.RelaysSwitch Then
                    gUserMsgBox("ToggleELGOutput: Click START first")
                    chkToggleELG.Checked = False
                    Exit Sub
                End If

                ' Tag -1 tells ToggleELGOut that no tick has run yet. A delay text Integer.Parse
                ' cannot read throws before the timer exists and is reported with the box still
                ' checked.
                tmrToggleELG = New System.Windows.Forms.Timer With {.Tag = -1, .Interval = Integer.Parse(txtToggleELGDelay.Text), .Enabled = True}
                ' teout is the single delegate made in New, so ToggleELGOut can later remove
                ' exactly this handler.
                AddHandler tmrToggleELG.Tick, teout
            Catch ex As Exception
                modMain.ExceptionHandler("chkToggleELG", ex, ErrModID)
            End Try
        Else
            ' Unchecking does not stop the timer here; disabling the checkbox is the signal
            ' ToggleELGOut acts on at its next tick.
            If Not tmrToggleELG Is Nothing AndAlso tmrToggleELG.Enabled Then
                chkToggleELG.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Cycles elg0 through none, ELGA, ELGB, ELGC and ELGD, one step per tick, and restores the
    ''' starting pin when stopped.
    ''' </summary>
    Private Sub ToggleELGOut(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Static ELGPinVals() As cls2xBarG3.eELGPins = {cls2xBarG3.eELGPins.none, cls2xBarG3.eELGPins.ELGA, cls2xBarG3.eELGPins.ELGB, cls2xBarG3.eELGPins.ELGC, cls2xBarG3.eELGPins.ELGD}
        Static prevELGPin As cls2xBarG3.eELGPins
        Dim sendTimer As System.Windows.Forms.Timer = CType(sender, System.Windows.Forms.Timer)
        ' Stops when unchecking has disabled the checkbox or when RelaysSwitch is off.
        If Not chkToggleELG.Enabled Or Not curHDW.RelaysSwitch Then
            ' The timer is disabled before Checked is cleared, so the re-entered CheckedChanged
            ' finds it stopped and does not disable the checkbox again.
            sendTimer.Enabled = False
            RemoveHandler sendTimer.Tick, teout
            chkToggleELG.Checked = False : chkToggleELG.Enabled = True
            DeviceObj.ELGPins(cls2xBarG3.eDACCHAN.elg0) = prevELGPin
            Exit Sub
        End If

        ' First tick only: saves the pin elg0 had before toggling and sets Tag to 0.
        If sendTimer.Tag = -1 Then
            prevELGPin = DeviceObj.ELGPins(cls2xBarG3.eDACCHAN.elg0)
            sendTimer.Tag = 0
        End If
        ' Tag holds the last index used; the first tick selects index 1 (ELGA), and after ELGD
        ' index 5 wraps to 0 (none), then the cycle repeats.
        Dim setVal As Short = sendTimer.Tag + 1
        If setVal >= ELGPinVals.Length Then setVal = 0
        DeviceObj.ELGPins(cls2xBarG3.eDACCHAN.elg0) = ELGPinVals(setVal)
        ' Both aux bias values are written back unchanged through their setters after each pin
        ' change.
        DeviceObj.AuxBias(cls2xBarG3.eDACCHAN.elg0) = DeviceObj.AuxBias(cls2xBarG3.eDACCHAN.elg0)
        DeviceObj.AuxBias(cls2xBarG3.eDACCHAN.elg1) = DeviceObj.AuxBias(cls2xBarG3.eDACCHAN.elg1)

        sendTimer.Tag = setVal
    End Sub

    ''' <summary>
    ''' Each of these three handlers writes its box's value for the shield selected in cmbShield
    ''' when the box loses focus; text Single.Parse cannot read is reported and nothing is written.
    ''' </summary>
    Private Sub txtISOMeasGain_lostfocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtISOMeasGain.LostFocus
        Try
            DeviceObj.ISOMeasureGain(CShort(cmbShield.SelectedIndex)) = Single.Parse(txtISOMeasGain.Text)
        Catch ex As Exception
            modMain.ExceptionHandler("txtISOMeasGain ", ex, ErrModID)
        End Try
    End Sub

    Private Sub txtISOMeasOffs_lostfocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtISOMeasOffs.LostFocus
        Try
            DeviceObj.ISOMeasureOffset(CShort(cmbShield.SelectedIndex)) = Single.Parse(txtISOMeasOffs.Text)
        Catch ex As Exception
            modMain.ExceptionHandler("txtISOMeasOffs ", ex, ErrModID)
        End Try
    End Sub

    Private Sub txtISOAmpOffs_lostfocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtISOAmpOffs.LostFocus
        Try
            DeviceObj.ISOAmpOffset(CShort(cmbShield.SelectedIndex)) = Single.Parse(txtISOAmpOffs.Text)
        Catch ex As Exception
            modMain.ExceptionHandler("txtISOAmpOffs ", ex, ErrModID)
        End Try
    End Sub

    Public Sub New()
        ' teout is created once here and reused by every ELG toggle timer, so AddHandler and
        ' RemoveHandler refer to the same delegate.
        ee = New ctrlEEPROM
        reg = New ctrlRegSet
        teout = New EventHandler(AddressOf ToggleELGOut)
        InitializeComponent()
    End Sub

    Private Sub cmdRunStressBias_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles cmdRunStressBias.CheckedChanged
        ' Drives the same timer as chkToggleGain.
        tmrToggleGains.Enabled = cmdRunStressBias.Checked
    End Sub

    ''' <summary>
    ''' Exposes the form's root object through frmMain.subForm, stored in _RootObj.
    ''' </summary>
    Public Property RootObj() As cls2010 Implements frmMain.subForm.RootObj
        Get
            Return _RootObj
        End Get
        Set(ByVal value As cls2010)
            _RootObj = value
        End Set
    End Property
End Class

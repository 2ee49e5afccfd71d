' Drives calibration of the tester hardware from one form: each button handler asks the operator
' to confirm, disables the related buttons, calls into shared global objects such as CalParams,
' CurHdw, MainBrd, BarG3 and TConfig, and then shows the resulting factors in text boxes, grids or
' EEPROM fields. The two grids are bound to CalParams.CalBiasRes and CalParams.CalBias, and edits
' in them are pushed to the channel hardware and stored with CalParams.StoreParameters. Load wires
' the WithEvents fields to CalParams, SysParams and Quasi, so that calibration-change,
' tester-config-change and head-terminate events refresh the screen, and FormClosing clears them
' again. LostFocus handlers copy typed values straight into hardware properties or EEPROM fields.
Option Strict Off
Option Explicit On

Imports System.Reflection
Imports System.IO.Ports
Imports muParserNET2


Partial Public Class frmCal2001

    ''' <summary>
    ''' Set to CalParams in Load, so its CalibrationChanged event rebinds both grids.
    ''' </summary>
    Private WithEvents CalEvnts As Calibration

    ''' <summary>
    ''' Set to SysParams in Load, so TesterConfigChanged re-enables or disables the VC resistance
    ''' controls.
    ''' </summary>
    Private WithEvents SysEvnts As clsSystem

    ''' <summary>
    ''' Set to Quasi at the end of Load, so a head-terminate event refreshes the whole screen.
    ''' </summary>
    Private WithEvents qs As QuasiCls

    ''' <summary>
    ''' Prefix passed to ExceptionHandler by every handler here, identifying this form as the
    ''' source.
    ''' </summary>
    Const ErrModID As String = "frmCal2001: "

    ''' <summary>
    ''' Lines are terminated with a carriage return. In this form the port is opened only by
    ''' cmdCalBiasSel when auto-calibration is checked, and that handler's Finally closes it.
    ''' </summary>
    Public WithEvents com232 As New SerialPort() With {.NewLine = vbCr}

    'VB6 does not have a Public type object (ie Public object as Form Type)
    'use this as a work around
    Public Property Activate As New MethodInvoker(AddressOf myActivate)


    ''' <summary>
    ''' Measures the RMS detector offset on the PtPt board. It switches the DUT into PtPt mode with
    ''' fixed mux and measurement settings, waits 100 ms, then averages 100 ADC readings. The result
    ''' is written to DUT EEPROM field 12 only when its magnitude is under 10.
    ''' </summary>
    Private Sub cmdCalibrateVCGND_Click(sender As Object, e As EventArgs) Handles cmdCalibrateVCGND.Click
        Dim Msg As String
        Dim PtPtOffset As Double
        Dim i As Integer

        Msg = "This will calibrate RMS Detector offset on PtPt board. Do you wish to continue?"

        If gUserMsgBox(Msg, MsgBoxStyle.YesNoCancel, "Quasi 97", 0) = MsgBoxResult.Yes Then
            Try
                cmdCalibrateVCGND.Enabled = False
                Quasi.Start = True
                CurHdw.PtPtMode = True
                Dut.DutInterface = 2
                Dut.SetPtPtDrvACWithDelayChoice(Dut._ptptDriveACFreqExt, True)
                Dut.SetPtPtDrvMux(19)
                Dut.SetPtPtSnsMux(19)
                Dut.SetPtPtMeasMode(13)
                CurHdw.SetRegBits(&HC0, &HF000S, &HE000S)
                CStopWatchMM.ControlledSleep(100, False)
                PtPtOffset = 0
                For i = 0 To 99 'average 100 ADC samples
                    ' Each reading is scaled by 1000 before summing. For example, readings
                    ' averaging 0.004 give an offset of 4, which is accepted, and readings
                    ' averaging 0.012 give 12, which is rejected.
                    PtPtOffset += 1000 * CurHdw.HReadADC(0, 255, 0)
                Next i
                PtPtOffset /= 100
                AddToLstStatus(lstFeedBack, "Previous Offset:" & Dut.DutEE.EEGetField(12))
                ' PtPt mode and Start are switched off before the range check, so both the
                ' accepted and the rejected path leave the hardware mode restored.
                CurHdw.PtPtMode = False
                Quasi.Start = False


                ' Only an offset inside ±10 is written and sent to the DUT EEPROM; a larger one is
                ' reported and the previous field value is kept.
                If Math.Abs(PtPtOffset) < 10 Then
                    Dut.DutEE.EESetField(12, FormatEENum(PtPtOffset, 8))
                    Dut.DutEE.EESend(False)
                    AddToLstStatus(lstFeedBack, "Calibration was successful (" & FormatEENum(PtPtOffset, 8) & ")")
                    AddToLstStatus(lstFeedBack, "DUT EEPROM was saved.")
                Else
                    AddToLstStatus(lstFeedBack, "Calibration offset is too high (" & FormatEENum(PtPtOffset, 8) & "). Please contact Contoso about reparing DUT/PtPt boardset.")
                End If
            Catch ex As Exception
                ExceptionHandler("Calibrate RMS Det Offset", ex, ErrModID)
            Finally
                cmdCalibrateVCGND.Enabled = True
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Copies the selected cell's value down its whole column. Column 2 is also pushed to the DC
    ''' channel resistance offsets and column 3 to TConfig's DC voltage offsets; other columns
    ''' change only the grid data. A non-numeric cell makes CSng throw, so nothing is stored.
    ''' </summary>
    Private Sub btnApplyCellToColumn_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles btnApplyCellToColumn.Click
        Dim v As Single
        Dim SelColumn As Short
        Dim SelRow As Short

        Try
            v = CSng(grdCalResBias.CurrentCell.Value)
            SelColumn = grdCalResBias.CurrentCell.ColumnIndex
            For SelRow = 0 To CalParams.CalBiasRes.Count - 1
                ' Setting a cell value in code also raises grdCalResBias_CellValueChanged, which
                ' pushes and stores the same column 2 or 3 value for that row.
                grdCalResBias.Rows(SelRow).Cells(SelColumn).Value = v
                If SelColumn = 2 Then
                    ChanMan.DCChannel.ResOffset(SelRow) = v
                End If
                If SelColumn = 3 Then
                    TConfig.CalSetDCVOffset(SelRow, v)
                End If
            Next
            grdCalResBias.DataSource = CalParams.CalBiasRes
            CalParams.CalBiasRes.ResetBindings()
            CalParams.StoreParameters()

        Catch ex As Exception
            ExceptionHandler("frmCal2001:btnApplyCellToColumn", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Cancel does nothing. After Ok, VerifyOffsetAB runs and the A and B offsets are shown from
    ''' Popcrn EEPROM fields 12 and 13.
    ''' </summary>
    Private Sub btnCalADCOffset_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles btnCalADCOffset.Click
        Dim resp As MsgBoxResult
        Dim Msg As String
        '. Verbage was changed from "Would you like to automatically..." to "This will automatically..".
        'Log photo # 0898 -
        Msg = "Please remove any devise under test prior to calibration."

        resp = gUserMsgBox(Msg, MsgBoxStyle.OkCancel, "Quasi 97", 0)
        If resp = MsgBoxResult.Ok Then
            PopTest.VerifyOffsetAB()
            txtADCOffsA.Text = Popcrn.popEE.EEGetField(12)
            txtADCOffsB.Text = Popcrn.popEE.EEGetField(13)
        End If
    End Sub

    ''' <summary>
    ''' CalibrateField leaves the gain in MainEE field 8 and the offset in field 9. Only the gain is
    ''' copied back into CurHdw.FieldGain here.
    ''' </summary>
    Private Sub btnCalibrateField_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles btnCalibrateField.Click
        CalParams.CalibrateField()
        txtFldCalFactor.Text = MainBrd.MainEE.EEGetField(8)
        txtFldOffsetCalFactor.Text = MainBrd.MainEE.EEGetField(9)
        CurHdw.FieldGain = MainBrd.MainEE.EEGetField(8)
    End Sub

    ''' <summary>
    ''' Calibrates the resistance of the grid's current row only. While it runs, the resistance
    ''' buttons and the EEPROM write button are disabled so that another calibration or save cannot
    ''' start, and Finally re-enables them even on failure.
    ''' </summary>
    Private Sub btnCalResCurHd_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles btnCalResCurHd.Click
        Dim row As Short
        Try
            Cursor.Current = Cursors.WaitCursor
            btnCalResCurHd.Enabled = False
            btnCalReslAll.Enabled = False
            btnWrtEEPROM.Enabled = False

            ' With no current cell selected this throws, and the exception handler reports it.
            row = CShort(grdCalResBias.CurrentCell.RowIndex)
            CalParams.CalibrateResistance(row)

        Catch ex As Exception
            ExceptionHandler("btnCalResCurHd_Click", ex, ErrModID)
        Finally
            Cursor.Current = Cursors.Default
            btnCalReslAll.Enabled = True
            btnCalResCurHd.Enabled = True
            btnWrtEEPROM.Enabled = True
        End Try
    End Sub

    Private Sub btnCalReslAll_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles btnCalReslAll.Click
        Try

            Cursor.Current = Cursors.WaitCursor
            btnCalResCurHd.Enabled = False
            btnCalReslAll.Enabled = False
            btnWrtEEPROM.Enabled = False

            ' Passes -1 where the single-row handler passes a row index.
            CalParams.CalibrateResistance(-1)

        Catch ex As Exception
            ExceptionHandler("frmCal2001:btnCalReslAll_Click", ex, ErrModID)
        Finally
            Cursor.Current = Cursors.Default
            btnCalReslAll.Enabled = True
            btnCalResCurHd.Enabled = True
            btnWrtEEPROM.Enabled = True
        End Try
    End Sub

    Private Sub btnCalTemp_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles btnCalTemp.Click
        CalParams.CalibrateAmbTemp()
        ' The calibration result is read back from CurHdw.AmbTempOffset, not from an EEPROM field.
        txtAmbCalFctr.Text = CurHdw.AmbTempOffset
    End Sub

    Private Sub btnCalVCRes_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles btnCalVCRes.Click
        CalParams.CalibrateVCRes()
        ' The VC resistance factor is read from buffer board EEPROM field 6.
        txtVCResCalFctr.Text = HSABuffBrd.BuffEE.EEGetField(6)
    End Sub

    Private Sub btnCalWrCur_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles btnCalWrCur.Click
        btnCalWrCur.Enabled = False
        ' Calibrates the write resistance of the current MR channel, then reuses the refresh
        ' handler to show the new write-current factors.
        BarG3.CalibrateWriteResistance(CurHdw.MRChannel)
        btnCalWrCur.Enabled = True
        cmdRefreshWriter_Click(Nothing, Nothing)
    End Sub

    Private Sub btnClose_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Saves the calibration factors and disables every calibration button until it finishes. The
    ''' main board is sent with verify only if it is present, otherwise the operator is warned. The
    ''' Popcrn board is sent if present, and TConfig then saves its own factors. An exception skips
    ''' every later step.
    ''' </summary>
    Private Sub btnWrtEEPROM_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles btnWrtEEPROM.Click
        Dim Msg As String
        Try

            Cursor.Current = Cursors.WaitCursor


            btnCalResCurHd.Enabled = False
            btnCalReslAll.Enabled = False
            btnCalTemp.Enabled = False
            btnWrtEEPROM.Enabled = False
            btnCalibrateField.Enabled = False
            btnCalVCRes.Enabled = False
            btnCalWrCur.Enabled = False


            If MainBrd.Present = False Then
                Msg = "Can not save calibration factors to " & MainBrd.MainEE.iD & ", because the board was not detected. " & vbCr _
                & " Restart the software and try again. " _
                & "If the problem persists, contact Contoso."
                gUserMsgBox(Msg, MsgBoxStyle.Exclamation, "Quasi 97", 0)
            Else
                MainBrd.MainEE.EESendWithVerify()
            End If


            If Popcrn.Present Then
                Popcrn.popEE.EESendWithVerify()
            End If

            ' Runs even when the main board was not detected.
            TConfig.SaveCalFactorsToEEPROM()

        Catch ex As Exception
            ExceptionHandler("btnWrtEEPROM", ex, ErrModID)
        Finally
            Cursor.Current = Cursors.Default

            btnCalResCurHd.Enabled = True
            btnCalReslAll.Enabled = True
            btnCalTemp.Enabled = True
            btnWrtEEPROM.Enabled = True
            btnCalibrateField.Enabled = True
            btnCalVCRes.Enabled = True
            btnCalWrCur.Enabled = True

        End Try
    End Sub

    ''' <summary>
    ''' List.Find returns the first EEPROM whose iD equals id, or Nothing when none matches.
    ''' </summary>
    Private Function FindEEprombyID(ByVal id As String) As EEPROM
        Return CurHdw.EEPROMList.Find(Function(o) o.iD = id)
    End Function

    ''' <summary>
    ''' ResetBindings makes both grids reread every row after calibration values change.
    ''' </summary>
    Private Sub CalEvnts_CalibrationChanged() Handles CalEvnts.CalibrationChanged
        CalParams.CalBiasRes.ResetBindings()
        CalParams.CalBias.ResetBindings()
        txtAmbCalFctr.Text = CurHdw.AmbTempOffset
    End Sub

    ''' <summary>
    ''' Runs the 2xBar Gen3 self-calibration. The button's previous Enabled state is restored
    ''' afterwards, rather than forced on. Cancelling at the prompt exits inside the Try, so Finally
    ''' still restores the button and clears the progress and message.
    ''' </summary>
    Private Sub cmd2xBarCalibration_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmd2xBarCalibration.Click

        Dim EnableMode As Boolean
        Dim Result As Short
        Dim Msg As String
        Try

            EnableMode = cmd2xBarCalibration.Enabled
            cmd2xBarCalibration.Enabled = False
            gStatus.Message = "Calibrating 2xBar Gen3"
            gStatus.Progress = 10
            Msg = "Disconnect the probe card."
            If gUserMsgBox(Msg, MsgBoxStyle.OkCancel, "Quasi 97", 0) = MsgBoxResult.Cancel Then
                Exit Sub
            End If
            ' Clears any earlier abort request before the self-calibration starts.
            Quasi.AbortTest = False
            Result = BarG3.SelfCalibrate(lstFeedBack)
            ' A result of 0 is reported as aborted; any other value is reported as success.
            If Result = 0 Then
                Msg = "2xBar Gen3 self-calibration was aborted."
                gUserMsgBox(Msg, MsgBoxStyle.OkOnly, "Quasi 97", 0)
            Else
                Msg = "2xBar Gen3 self-calibration successful."
                gUserMsgBox(Msg, MsgBoxStyle.OkOnly, "Quasi 97", 0)
            End If

        Catch ex As Exception
            ExceptionHandler("cmd2xBarCalibration", ex, ErrModID)
        Finally
            cmd2xBarCalibration.Enabled = EnableMode
            gStatus.Progress = 0
            gStatus.Message = ""
        End Try


    End Sub

    ''' <summary>
    ''' Calibrates bias on every channel by passing -1. Unlike the selected-channel handler, it does
    ''' not open com232 and has no Finally block.
    ''' </summary>
    Private Sub cmdCalBiasAllCh_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdCalBiasAllCh.Click
        If CalBiasWarning() <> vbCancel Then
            Cursor.Current = Cursors.WaitCursor
            btnCalResCurHd.Enabled = False
            btnCalReslAll.Enabled = False
            btnWrtEEPROM.Enabled = False
            cmdCalBiasAllCh.Enabled = False
            cmdCalBiasSel.Enabled = False

            CalParams.CalibrateBias(-1, chkAutoCalibration.Checked)

            Cursor.Current = Cursors.Default
            btnCalResCurHd.Enabled = True
            btnCalReslAll.Enabled = True
            btnWrtEEPROM.Enabled = True
            cmdCalBiasAllCh.Enabled = True
            cmdCalBiasSel.Enabled = True
        End If
    End Sub

    Private Sub cmdCalBiasSel_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdCalBiasSel.Click
        If CalBiasWarning() <> vbCancel Then
            Cursor.Current = Cursors.WaitCursor
            btnCalResCurHd.Enabled = False
            btnCalReslAll.Enabled = False
            btnWrtEEPROM.Enabled = False
            cmdCalBiasAllCh.Enabled = False
            cmdCalBiasSel.Enabled = False

            Try
                ' With Option Strict Off, CheckState converts to Boolean, so both Checked and
                ' Indeterminate open the port.
                If chkAutoCalibration.CheckState Then
                    com232.Open()
                End If

                ' Throws when the grid has no current row; the exception handler reports it, and
                ' Finally still closes the port and restores the buttons.
                CalParams.CalibrateBias(grdCalBias.CurrentRow.Index, chkAutoCalibration.Checked)

            Catch ex As Exception
                ExceptionHandler("cmdCalBiasSel", ex, ErrModID)
            Finally
                If com232.IsOpen Then
                    com232.Close()
                End If

                Cursor.Current = Cursors.Default
                btnCalResCurHd.Enabled = True
                btnCalReslAll.Enabled = True
                btnWrtEEPROM.Enabled = True
                cmdCalBiasAllCh.Enabled = True
                cmdCalBiasSel.Enabled = True
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns the MsgBoxResult as an Integer, which callers compare against vbCancel.
    ''' </summary>
    Private Function CalBiasWarning() As Integer
        Dim Msg As String

        Msg = "Bias Calibration Requires a method for measuring current. " & "Accuracy of measurment equipment will effect performance. " & vbCr & "Press OK to continue or Cancel to abort"
        Return gUserMsgBox(Msg, MsgBoxStyle.OkCancel, "Quasi 97", 0)

    End Function

    ''' <summary>
    ''' Derives a bias offset factor for the selected channel. It zeroes the channel's offset, steps
    ''' the bias through ten setpoints from -1 to 1 and reads the low-gain value at each, then fits
    ''' a line. The fitted slope becomes CalBias(Ch).BOffs, and Finally applies it to the bias
    ''' source.
    ''' </summary>
    Private Sub cmdNewBiasCal_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdNewBiasCal.Click


        Dim NumMeas As Short
        Dim injiVals(2) As Double
        Dim measVals(2) As Double
        Dim SlopeBiasSource As Double
        ' Starts at -1 so Finally can tell whether a channel was ever chosen before restoring its
        ' offset.
        Dim Ch As Short = -1
        Dim meas As Short
        Dim biasOffset As Double
        Dim sw As CStopWatchMM
        sw = New CStopWatchMM
        Dim AOffsetSource As Single
        Dim savechan As Short
        Dim Msg As String

        Msg = "Please connect the resistor probe card. For resistor, ensure that with selected resistance range, 1mA bias will be within the range."
        If gUserMsgBox(Msg, MsgBoxStyle.OkCancel, "Quasi 97", 0) = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        Try

            cmdNewBiasCal.Enabled = False
            NumMeas = 10
            ' ReDim replaces the 3-element arrays with ten elements, one per setpoint.
            ReDim injiVals(NumMeas - 1)
            ReDim measVals(NumMeas - 1)
            savechan = CurHdw.MRChannel
            Ch = CShort(grdCalBias.CurrentRow.Index)
            ' If the sweep throws before the fit, this saved offset is what Finally writes back.
            AOffsetSource = MainBrd.BiasSource.Offset(Ch)
            MainBrd.BiasSource.SetBOffset(Ch, 0)
            'Init injection values (can be negative or positive) 
            injiVals(0) = -1.0#
            ' The setpoints are assigned out of index order. Read by index they run -1, -0.75,
            ' -0.5, -0.25, -0.1, 0.1, 0.25, 0.5, 0.75, 1.
            injiVals(5) = 0.1
            injiVals(1) = -0.75
            injiVals(6) = 0.25
            injiVals(2) = -0.5
            injiVals(7) = 0.5
            injiVals(3) = -0.25
            injiVals(8) = 0.75
            injiVals(4) = -0.1
            injiVals(9) = 1.0#

            For meas = 0 To NumMeas - 1
                CurHdw.SetBias(Ch, CSng(injiVals(meas)))
                ' The requested value is replaced by the bias read back, so the fit uses what was
                ' actually applied.
                injiVals(meas) = CurHdw.GetBias(Ch)
                measVals(meas) = CurHdw.HReadLoGain(Ch, 250, 0)

            Next
            ' Only the slope result is used afterwards; the intercept in biasOffset is not stored.
            regress.RegressionLin2(measVals, injiVals, NumMeas - 1, SlopeBiasSource, biasOffset, 0)
            AOffsetSource = CSng(FormatEENum(SlopeBiasSource, 8))
            CalParams.CalBias(Ch).BOffs = AOffsetSource

        Catch ex As Exception
            ExceptionHandler("SelfCalibrateIOffsets", ex, ErrModID)
        Finally
            Quasi.ReadBias = True
            If Ch >= 0 Then
                ' Writes either the new slope or, after an early failure, the saved original
                ' offset.
                MainBrd.BiasSource.setOffset(Ch, AOffsetSource)
            End If
            ' Rebinding shows the new BOffs, and the MR channel saved at the start is restored.
            DGVRebind(grdCalBias)
            CurHdw.MRChannel = savechan
            cmdNewBiasCal.Enabled = True

        End Try

    End Sub

    ''' <summary>
    ''' Always updates the channel label. The slider type and the three write-current factors are
    ''' shown only when the tester configuration is BarG3.
    ''' </summary>
    Private Sub cmdRefreshWriter_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdRefreshWriter.Click
        lblWriteCalChan.Text = "Channel " & CStr(CurHdw.MRChannel)
        If TConfig Is BarG3 Then
            If BarG3.SliderType = cls2xBarG3.SliderMode.UP Then
                lblWriteCalType.Text = "UP"
            Else
                lblWriteCalType.Text = "DOWN"
            End If
            txtWRCurCalA.Text = FormatEENum(BarG3.WriteCurrentCalFactorA, 8)
            txtWRCurCalB.Text = FormatEENum(BarG3.WriteCurrentCalFactorB, 8)
            txtWRCurCalC.Text = FormatEENum(BarG3.WriteCurrentCalFactorC, 8)
        End If

    End Sub

    ''' <summary>
    ''' Enables the bias tabs for the current tester configuration and refreshes both grids. Load
    ''' and the head-terminate handler call it, and other forms can reach it through the Activate
    ''' property.
    ''' </summary>
    Private Sub myActivate()
        Try

            '. Needed to disable second "read current" tab.
            'Log photo 0898
            TabBias.TabPages.Item(0).Enabled = Not TConfig Is HSABuffBrd

            TabBias.TabPages.Item(1).Enabled = TConfig Is BarG3


            grdCalResBias.Refresh()
            DGVRebind(grdCalBias)

        Catch ex As Exception
            ExceptionHandler("Activate ", ex, ErrModID)
        End Try

    End Sub

    ''' <summary>
    ''' Event sources are wired before RestoreParameters, so any CalibrationChanged it raises
    ''' reaches this form. AutoGenerateColumns is turned off before binding, so only the designer's
    ''' columns appear; the column indices 2 and 3 used by the grid handlers refer to those columns.
    ''' </summary>
    Private Sub frmCal2001_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load
        Try

            lstFeedBack.Items.Clear()
            lstFeedBack.Items.Add("-")

            CalEvnts = CalParams
            SysEvnts = SysParams


            grdCalResBias.AutoGenerateColumns = False
            grdCalBias.AutoGenerateColumns = False

            DoubleBufferedDGV(grdCalResBias, True)
            DoubleBufferedDGV(grdCalBias, True)

            CalParams.RestoreParameters()

            txtAmbCalFctr.Text = CurHdw.AmbTempOffset
            txtFldOffsetCalFactor.Text = CurHdw.FieldOffset
            txtFldCalFactor.Text = CurHdw.FieldGain

            ' Only the exact model string "2001Plus" makes the VC resistance controls visible.
            ' Their Enabled state is set separately by SysEvnts_TesterConfigChanged.
            If (CurHdw.HardwareModel = "2001Plus") Then
                txtVCResCalFctr.Text = CStr(myCDbl(HSABuffBrd.BuffEE.EEGetField(6)))
                btnCalVCRes.Visible = True
                lblVCRes.Visible = True
                lblVCResFctr.Visible = True
                txtVCRes.Visible = True
                txtVCResCalFctr.Visible = True
            End If


            grdCalResBias.DataSource = CalParams.CalBiasRes
            grdCalBias.DataSource = CalParams.CalBias

            Left = 0
            Top = 0
            Width = gModMain.ClientWidth
            Height = gModMain.ClientHeight

            ' Called directly so the controls match the configuration at load, since otherwise the
            ' handler runs only when SysParams raises the event.
            SysEvnts_TesterConfigChanged()

            '. Needed to disable read current tab when not used.
            'Log photo 0898
            TabBias.TabPages(1).Enabled = False
            vaTabPro1.TabPages(1).Enabled = False
            cmdNewBiasCal.Enabled = False



            ' Both tabs start disabled and are re-enabled per configuration: bias tab 1 and the
            ' new bias calibration for BarG3, and vaTabPro1 tab 1 for HSABuffBrd.
            If (TConfig Is BarG3) Then
                TabBias.TabPages(1).Enabled = True
                cmdNewBiasCal.Enabled = True
            ElseIf (TConfig Is HSABuffBrd) Then
                vaTabPro1.TabPages(1).Enabled = True
            End If

            txtADCOffsA.Text = Popcrn.popEE.EEGetField(12)
            txtADCOffsB.Text = Popcrn.popEE.EEGetField(13)

            ' Assigned last, so head-terminate events reach this form only once loading has
            ' finished.
            qs = Quasi
            myActivate()
        Catch ex As Exception
            ExceptionHandler("Load", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Clearing the WithEvents fields detaches their handlers, so the shared objects no longer call
    ''' into the closed form.
    ''' </summary>
    Private Sub frmCal2001_FormClosing(eventSender As Object, eventArgs As FormClosingEventArgs) Handles MyBase.FormClosing
        qs = Nothing
        CalEvnts = Nothing
        SysEvnts = Nothing
    End Sub

    ''' <summary>
    ''' Row index -1 is the header row. The edited row's gain and offset are sent to the bias
    ''' source, and any exception is ignored.
    ''' </summary>
    Private Sub grdCalBias_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles grdCalBias.CellValueChanged
        ' Only getting changes in system parameters, this prevents
        ' setting bias to a invalid value when changing channels

        If CurHdw IsNot Nothing AndAlso e.RowIndex <> -1 Then
            Try
                MainBrd.BiasSource.setGain(CShort(e.RowIndex), CalParams.CalBias.Item(e.RowIndex).BGain)
                MainBrd.BiasSource.setOffset(CShort(e.RowIndex), CalParams.CalBias.Item(e.RowIndex).BOffs)
            Catch ex As Exception
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Runs on every click of the bias grid. It stores the parameters and reapplies the gain and
    ''' offset of every channel to the bias source.
    ''' </summary>
    Private Sub grdCalBias_lostFocus(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles grdCalBias.Click
        Dim chan As Short

        Try
            grdCalBias.Update()
            CalParams.StoreParameters()
            For chan = 0 To CalParams.CalBias.Count - 1
                MainBrd.BiasSource.setGain(chan, CalParams.CalBias.Item(chan).BGain)
                MainBrd.BiasSource.setOffset(chan, CalParams.CalBias.Item(chan).BOffs)
            Next
        Catch ex As Exception
            ExceptionHandler("grdCalBias_LostFocus", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the feedback list and puts back the same "-" placeholder that Load adds.
    ''' </summary>
    Private Sub lstFeedBack_DoubleClick(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles lstFeedBack.DoubleClick
        '. Double click on list box will clear.
        'Log photo # 0335
        lstFeedBack.Items.Clear()
        lstFeedBack.Items.Add("-")
    End Sub

    Private Sub qs_CurrentHeadTerminate(ByVal hd As Short) Handles qs.CurrentHeadTerminate
        'Cal data file changed when settings were loaded. So the entire screen should be refreshed.
        myActivate()

        ' The factors are assigned here without FormatEENum, unlike in cmdRefreshWriter_Click.
        If (TConfig Is BarG3) Then
            txtWRCurCalA.Text = BarG3.WriteCurrentCalFactorA
            txtWRCurCalB.Text = BarG3.WriteCurrentCalFactorB
            txtWRCurCalC.Text = BarG3.WriteCurrentCalFactorC
        End If
    End Sub

    ''' <summary>
    ''' The VC resistance controls are enabled only for HSABuffBrd, so on a 2001Plus model they can
    ''' be visible but disabled.
    ''' </summary>
    Private Sub SysEvnts_TesterConfigChanged() Handles SysEvnts.TesterConfigChanged
        Dim vis As Boolean
        vis = (TConfig Is HSABuffBrd)
        btnCalVCRes.Enabled = vis
        txtVCRes.Enabled = vis
        txtVCResCalFctr.Enabled = vis
        lblVCRes.Enabled = vis
        lblVCResFctr.Enabled = vis

    End Sub
    Private Sub txtAmbCalFctr_lostFocus(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles txtAmbCalFctr.LostFocus
        ' The typed text goes through myCDbl straight into the live hardware offset.
        CurHdw.AmbTempOffset = myCDbl(txtAmbCalFctr.Text)

    End Sub

    Private Sub txtFldCalFactor_lostFocus(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles txtFldCalFactor.LostFocus
        ' The gain is stored as text in EEPROM field 8 and read back from there, so CurHdw uses
        ' the same value the EEPROM holds.
        MainBrd.MainEE.EESetField(8, txtFldCalFactor.Text)
        CurHdw.FieldGain = MainBrd.MainEE.EEGetField(8)
    End Sub

    Private Sub txtFldOffsetCalFactor_lostFocus(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles txtFldOffsetCalFactor.LostFocus
        ' Only EEPROM field 9 is updated; CurHdw.FieldOffset is not changed here.
        MainBrd.MainEE.EESetField(9, txtFldOffsetCalFactor.Text)

    End Sub

    Private Sub txtTemp_lostFocus(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles txtTemp.LostFocus
        CalParams.AmbientTemp = myCDbl(txtTemp.Text)
        ' Echoes back the value as CalParams holds it, so the box shows what was actually stored.
        txtTemp.Text = CalParams.AmbientTemp
    End Sub


    Private Sub txtVCRes_lostFocus(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles txtVCRes.LostFocus
        ' The value is narrowed to Single before storing, and the box then shows the stored value.
        CalParams.VCRes = CSng(myCDbl(txtVCRes.Text))
        txtVCRes.Text = CalParams.VCRes
    End Sub
    Private Sub txtVCResCalFctr_lostFocus(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles txtVCResCalFctr.LostFocus
        ' The text is stored unconverted in buffer EEPROM field 6.
        HSABuffBrd.BuffEE.EESetField(6, txtVCResCalFctr.Text)
    End Sub

    Private Sub txtWRCurCalA_lostFocus(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles txtWRCurCalA.LostFocus
        ' Typed values are ignored unless the tester configuration is BarG3; the same holds for
        ' factors B and C.
        If TConfig Is BarG3 Then
            BarG3.WriteCurrentCalFactorA = myCDbl(txtWRCurCalA.Text)
        End If
    End Sub
    Private Sub txtWRCurCalB_lostFocus(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles txtWRCurCalB.LostFocus
        If TConfig Is BarG3 Then
            BarG3.WriteCurrentCalFactorB = myCDbl(txtWRCurCalB.Text)
        End If
    End Sub
    Private Sub txtWRCurCalC_lostFocus(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles txtWRCurCalC.LostFocus
        If TConfig Is BarG3 Then
            BarG3.WriteCurrentCalFactorC = myCDbl(txtWRCurCalC.Text)
        End If
    End Sub

    Private Sub TabBias_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabBias.SelectedIndexChanged
        ' Tab 1 shows the write-current factors, so they are refreshed each time it is selected.
        If TabBias.SelectedIndex = 1 Then
            cmdRefreshWriter_Click(cmdRefreshWriter, New EventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Only columns 2 and 3 are pushed to hardware. The value is read from the bound CalBiasRes
    ''' item, not from the cell, and then stored. Other columns only change the grid, and exceptions
    ''' are ignored.
    ''' </summary>
    Private Sub grdCalResBias_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles grdCalResBias.CellValueChanged
        If CurHdw IsNot Nothing AndAlso grdCalResBias.CurrentRow IsNot Nothing Then
            Try
                If e.ColumnIndex = 2 Then
                    ChanMan.DCChannel.ResOffset(e.RowIndex) = CalParams.CalBiasRes(e.RowIndex).ResOffs
                    CalParams.StoreParameters()
                ElseIf e.ColumnIndex = 3 Then
                    TConfig.CalSetDCVOffset(e.RowIndex, CalParams.CalBiasRes(e.RowIndex).VOffs)
                    CalParams.StoreParameters()
                Else
                    ' NO OTHER COLUMNS CAN BE SET BY typing in CALIBRATION SCREEN
                End If

            Catch ex As Exception
            End Try
        End If
    End Sub

End Class

' Walks an operator through bench calibration and manual control of the device in DeviceObj:
' reference-voltage capture into BarInterfEE fields, EEPROM reset, a polled stress-bias run,
' clamp-voltage setting and serial meter reads. Load assigns curHDW from DeviceObj.QSTBrd, and the
' measurement and stress handlers then refuse to run unless curHDW.RelaysSwitch is set. Load also
' calls initControls, which fills the grids, chart and combo boxes from device and EEPROM state.
' Localupdate is held True while it does so. lstFeedBack is shared as a newest-first log of
' entered values.
Option Strict Off
Option Explicit On
Imports System.IO.Ports
Imports Microsoft.VisualBasic.DateAndTime
Imports System.Threading
Imports Quasi97.clsAppLog97
Imports Quasi97.Common97
Partial Friend Class frm2xBar
	Inherits System.Windows.Forms.Form
	Implements frmMain.subForm
	
	
    ''' <summary>
    ''' Captures six reference outputs: positive ~2000, ~200 and ~20 mV, then negative ~-20, ~-200
    ''' and ~-2000 mV. Each typed reading goes into its own BarInterfEE field, and progress rises
    ''' 15% per step. Any cancel or bad entry exits early, so fields from earlier steps stay set
    ''' while later ones are untouched.
    ''' </summary>
    Private Sub cmdMeasureRefVoltage_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMeasureRefVoltage.Click
        Dim value As String
        ' Measurement needs the relays on, otherwise the reference outputs are not driven.
        If Not curHDW.RelaysSwitch Then
            gUserMsgBox("Bias has to be turned on.", MsgBoxStyle.OkOnly, "EvteRen")
            Exit Sub
        End If

        Dim fVal As Single
        Try

            '********************************
            ' DC Voltages
            '********************************
            Me.cmdMeasureRefVoltage.Enabled = False
            ' Exit Sub here and below still runs the Finally block, so the input device is
            ' restored and the button re-enabled on every path.
            RaiseEvent UpdateProgress(0.0F)
            If PrepareInputDevice(False, True, 0, "Connect the voltmeter to POSITIVE (+) Test Reference output") = MsgBoxResult.Cancel Then Exit Sub

            ' measure the Vref and store it in EEPROM
            'Save POS Ref
            DeviceObj.SetRegB(&H3CS, &H7000S, &H1000S)  '60, 00111 0 00xxxxxxxx, 0001
            ' initControls reads the low nibble as the positive mux and bits 4–7 as the negative
            ' mux, so &HF1 gives P=1 and N=15, and &HF0 later gives P=0.
            DeviceObj.MuxAddr = &HF1S

            value = GetInputValue("Enter positive Voltage in mV (~2000)", 1)

            ' Or is not short-circuit, so IsNumeric and the empty check both run; an empty string
            ' already fails IsNumeric.
            If Not IsNumeric(value) Or value = "" Then Exit Sub
            fVal = Single.Parse(value)
            ' Magnitudes under 5 are taken as volts: 1.998 becomes 1998 mV and 0.0201 becomes 20.1
            ' mV. A value of 5 or more is kept as typed.
            If Math.Abs(fVal) < 5 Then fVal = fVal * 1000.0 ' input could be in V

            ' keep decimals in mV 
            lstFeedBack.Items.Insert(0, FormatEENum(fVal, 8))
            ' The same 8-digit formatted string is logged at the top of lstFeedBack and stored in
            ' the field, so the list shows exactly what was saved.
            DeviceObj.BarInterfEE.EESetField(eBarIntEEFields.di_Vp0, FormatEENum(fVal, 8))
            RaiseEvent UpdateProgress(15.0F)

            ' The mux is unchanged; only the range bits move to &H2000 for the ~200 mV output.
            DeviceObj.SetRegB(&H3CS, &H7000S, &H2000S)
            value = GetInputValue("Enter positive Voltage in mV (~200)", 1)
            If Not IsNumeric(value) Or value = "" Then Exit Sub
            fVal = Single.Parse(value)
            If Math.Abs(fVal) < 5 Then fVal = fVal * 1000.0
            lstFeedBack.Items.Insert(0, FormatEENum(fVal, 8))
            DeviceObj.BarInterfEE.EESetField(eBarIntEEFields.di_Vp1, FormatEENum(fVal, 8))
            RaiseEvent UpdateProgress(30.0F)

            DeviceObj.SetRegB(&H3CS, &H7000S, &H4000S)
            value = GetInputValue("Enter positive Voltage in mV (~20)", 1)
            If Not IsNumeric(value) Or value = "" Then Exit Sub
            fVal = Single.Parse(value)
            If Math.Abs(fVal) < 5 Then fVal = fVal * 1000.0
            lstFeedBack.Items.Insert(0, FormatEENum(fVal, 8))
            DeviceObj.BarInterfEE.EESetField(eBarIntEEFields.di_Vp2, FormatEENum(fVal, 8))
            RaiseEvent UpdateProgress(45.0F)

            ' The range register still holds &H4000 from the last positive step. Reading the
            ' negative outputs smallest first therefore needs no register write before the first
            ' one.
            If gUserMsgBox("Connect the voltmeter to NEGATIVE (-) Test Reference output", MsgBoxStyle.OkCancel, "EvteRen") = MsgBoxResult.Cancel Then Exit Sub
            DeviceObj.MuxAddr = &HF0S

            value = GetInputValue("Enter negative Voltage in mV (~ -20)", 1)
            If Not IsNumeric(value) Or value = "" Then Exit Sub
            fVal = Single.Parse(value)
            If Math.Abs(fVal) < 5 Then fVal = fVal * 1000.0
            lstFeedBack.Items.Insert(0, FormatEENum(fVal, 8))
            DeviceObj.BarInterfEE.EESetField(eBarIntEEFields.di_Vn2, FormatEENum(fVal, 8))
            RaiseEvent UpdateProgress(60.0F)

            ' Steps back through &H2000 and then &H1000, mirroring the positive sequence in
            ' reverse.
            DeviceObj.SetRegB(&H3CS, &H7000S, &H2000S)
            value = GetInputValue("Enter negative Voltage in mV (~ -200)", 1)
            If Not IsNumeric(value) Or value = "" Then Exit Sub
            fVal = Single.Parse(value)
            If Math.Abs(fVal) < 5 Then fVal = fVal * 1000.0
            lstFeedBack.Items.Insert(0, FormatEENum(fVal, 8))
            DeviceObj.BarInterfEE.EESetField(eBarIntEEFields.di_Vn1, FormatEENum(fVal, 8))
            RaiseEvent UpdateProgress(75.0F)

            DeviceObj.SetRegB(&H3CS, &H7000S, &H1000S)
            value = GetInputValue("Enter negative Voltage in mV (~ -2000)", 1)
            If Not IsNumeric(value) Or value = "" Then Exit Sub
            fVal = Single.Parse(value)
            If Math.Abs(fVal) < 5 Then fVal = fVal * 1000.0
            lstFeedBack.Items.Insert(0, FormatEENum(fVal, 8))
            DeviceObj.BarInterfEE.EESetField(eBarIntEEFields.di_Vn0, FormatEENum(fVal, 8))


            RaiseEvent UpdateProgress(90.0F)

        Catch ex As Exception
            ExceptionHandler("cmdMeasureRefVoltage", ex, ErrModID)
        Finally
            ' Runs after success, cancel, bad input or an exception. It releases the input device
            ' and powers the device off before re-enabling the button.
            Call PrepareInputDevice(True, True, 0, "")
            DeviceObj.PowerOn(False)
            Me.cmdMeasureRefVoltage.Enabled = True
            RaiseEvent UpdateProgress(0.0F)
        End Try

    End Sub

    ''' <summary>
    ''' Only a Yes answer resets the EEPROM contents through InitEEPROM and then runs
    ''' btnWrtEEPROM_Click. chkResetEEPROM is cleared whatever the answer.
    ''' </summary>
    Private Sub cmdResetEEPROM_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdResetEEPROM.Click
        If gUserMsgBox("This will erase all eeprom fields in 2xBar Gen3 board, intermediate and probe card. The calibration will be completely lost. Do you wish to continue?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, "EvteRen") = vbYes Then
            DeviceObj.InitEEPROM()
            btnWrtEEPROM_Click()
        End If
        chkResetEEPROM.CheckState = System.Windows.Forms.CheckState.Unchecked
    End Sub

    ''' <summary>
    ''' Enables stress on the checked channels: chkCh0 sets bit 0 and chkCh1 sets bit 1, so both
    ''' give 3 in register &amp;H48. It then repeats timing setup and status polling until the
    ''' button is unchecked.
    ''' </summary>
    Private Sub cmdRunStressBias_Click(ByVal eventSender As System.Windows.Forms.Button, ByVal eventArgs As System.EventArgs) Handles cmdRunStressBias.Click
        Dim STime As Single
        Dim status As UShort
        Dim oldstatus As UShort
        Dim StateMSBB As Short
        Dim StateLSBB As Short
        Dim StressCh As Short = 0

        ' Without a device object no register can be written, so the handler returns before
        ' touching the UI.
        If DeviceObj Is Nothing Then Exit Sub

        If Not curHDW.RelaysSwitch Then
            gUserMsgBox("Press START First", MsgBoxStyle.OkOnly, "EvteRen")
            Exit Sub
        End If

        Try
            If Me.chkCh0.Checked Then StressCh = StressCh Or &H1S
            If Me.chkCh1.Checked Then StressCh = StressCh Or &H2S

            ' Mask &H3 means only the two channel bits change; with neither box checked, 0 is
            ' written.
            DeviceObj.SetRegB(&H48S, &H3S, CUShort(StressCh)) '72,11,Run Stress on Both Mod

            cmdRunStressBias.Enabled = False

            Do
                ' The text boxes are reread on every outer pass, so edits made while the stress
                ' runs take effect on the next cycle.
                STime = CSng(Val(txtFreq.Text))

                ' Register value is (ON − 5) × txtFreq; for example ON 100 and freq 10 give 950.
                ' CUShort throws OverflowException below 0 or above 65535, and the Catch below
                ' handles it.
                DeviceObj.SetRegB(&H4AS, &HFFFF, CUShort((Val(txtStressBiasONTime.Text) - 5) * STime))
                DeviceObj.SetRegB(&H4BS, &HFFFF, CUShort((Val(txtStressBiasOFFTime.Text) - 5) * STime))
                DeviceObj.SetRegB(&H4CS, &HFFFF, CUShort(Val(txtStressBiasCycles.Text)))

                Cursor.Current = System.Windows.Forms.Cursors.Default
                DeviceObj.SetRegB(&H4DS, VCLAMPDACSTEPS, 0)

                cmdRunStressBias.Enabled = True

                ' Polls register &H49, where bit 1 gives StateMSBB as 0 or 2 and bit 0 gives
                ' StateLSBB as 0 or 1.
                Do
                    status = DeviceObj.GetRegister(&H49S)

                    StateMSBB = CShort(status And &H2S)
                    StateLSBB = CShort(status And &H1S)

                    ' The indicator is repainted only when status changes. oldstatus starts at 0,
                    ' so an initial status of 0 leaves the colour as it was.
                    If status <> oldstatus Then
                        ' Bit 1 alone shows LightYellow, neither bit Magenta, bit 0 alone
                        ' LightGreen, and both bits White.
                        If StateMSBB = &H2S And StateLSBB = 0 Then
                            shpRunStress.ForeColor = System.Drawing.Color.LightYellow
                        ElseIf StateMSBB = 0 And StateLSBB = 0 Then
                            shpRunStress.ForeColor = System.Drawing.Color.Magenta
                        ElseIf StateMSBB = 0 And StateLSBB = 1 Then
                            shpRunStress.ForeColor = System.Drawing.Color.LightGreen
                        Else
                            shpRunStress.ForeColor = System.Drawing.Color.White
                        End If
                        oldstatus = status
                    End If
                    ' DoEvents lets the UI process clicks, which is the only way
                    ' cmdRunStressBias.Checked can turn False and end either loop.
                    Application.DoEvents()
                Loop Until (StateMSBB = 0 And StateLSBB = 1) Or cmdRunStressBias.Checked = False


                Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                ' Pauses one second with a wait cursor between the end of one stress pass and
                ' reprogramming the next.
                System.Threading.Thread.Sleep(1000)
                Cursor.Current = System.Windows.Forms.Cursors.Default

            Loop Until Not cmdRunStressBias.Checked


            cmdRunStressBias.Enabled = True
        Catch ex As Exception
            ExceptionHandler("cmdRunStressBias_Click", ex, ErrModID)
            cmdRunStressBias.Enabled = True
        End Try
        ' This sits outside the Try, so register &H48's channel bits are cleared after a normal
        ' end and after an exception.
        DeviceObj.SetRegB(&H48S, &H3S, 0) '72,11,Run Stress on Both Mod
    End Sub
	
	
    ''' <summary>
    ''' Selector 0 sets ClampVoltage, 2 sets AuxClampVoltage(0) and 3 sets AuxClampVoltage(2). Any
    ''' other index is sent as a direct 8-bit DAC code.
    ''' </summary>
    Private Sub cmdSetClampV_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetClampV.Click
        Dim Idx As Short

        Select Case cmbClampingSelector.SelectedIndex
            Case 0
                DeviceObj.ClampVoltage = CSng(Val(txtClampV.Text))
            Case 2 ' elg
                DeviceObj.AuxClampVoltage(0) = CSng(Val(txtClampV.Text))
            Case 3 ' elg
                DeviceObj.AuxClampVoltage(2) = CSng(Val(txtClampV.Text))
            Case Else
                Dim LSB As Single

                ' Splits the ELG clamp span into 255 steps. For example, Min 0 and Max 2.55 give
                ' an LSB of 0.01 V.
                LSB = (DeviceObj.MaxELGClampV - DeviceObj.MinELGClampV) / 255.0!
                Idx = CShort((Val(txtClampV.Text) - DeviceObj.MinELGClampV) / LSB)
                DeviceObj.SetClampDACDirect(CByte(cmbClampingSelector.SelectedIndex), Idx)
                txtClampV.Text = CStr(Idx * LSB + DeviceObj.MinELGClampV)
        End Select

    End Sub

    ''' <summary>
    ''' Shows the total stress time as cycles × (ON + OFF), with each input floored at 1. Empty or
    ''' non-numeric text reads as 0 and counts as 1, so 10 cycles, ON 5 and OFF 3 give 80.
    ''' </summary>
    Private Sub refreshStresstotal()
        Dim NCycles As Integer
        Dim ONTime As Integer
        Dim OFFTime As Integer
        NCycles = CInt(Val(txtStressBiasCycles.Text))
        If NCycles < 1 Then NCycles = 1
        ONTime = CInt(Val(txtStressBiasONTime.Text))
        If ONTime < 1 Then ONTime = 1
        OFFTime = CInt(Val(txtStressBiasOFFTime.Text))
        If OFFTime < 1 Then OFFTime = 1
        lblStressTotal.Text = CStr(NCycles * (ONTime + OFFTime))
    End Sub

    ''' <summary>
    ''' Gives the form its device bindings before any handler needs them. Any exception is logged
    ''' and the form still opens, possibly with some controls uninitialised.
    ''' </summary>
    Private Sub frm2xBarCalibration_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            tmrToggleGains = New System.Windows.Forms.Timer
            grdADCCalibration.AutoGenerateColumns = False
            grdDacCalibration.AutoGenerateColumns = False
            grdFECtlReg.AutoGenerateColumns = False
            grdWRCal.AutoGenerateColumns = False

            DoubleBufferedDGV(grdADCCalibration, True)
            DoubleBufferedDGV(grdDacCalibration, True)
            DoubleBufferedDGV(grdFECtlReg, True)
            DoubleBufferedDGV(grdWRCal, True)

            ' curHDW is what the measurement and stress handlers check for RelaysSwitch, so it
            ' must be assigned before they run.
            curHDW = DeviceObj.QSTBrd
            reg.RegSetDevice = DeviceObj
            reg.Intrf = DeviceObj
            reg.DoNotAddBaseAddr = True

            ' InitControl runs after RegSetDevice, Intrf and DoNotAddBaseAddr are set, so it
            ' starts with the device and addressing mode in place.
            reg.InitControl()

            'set calibration grid
            ee.ColEEPROMS = DeviceObj.EEPROMS
            ' The EEPROM grid is refreshed only after ColEEPROMS points at the device's
            ' collection.
            ee.RefreshEEPROM()

            initControls()

            refreshStresstotal()

            ' Check boxes mirror current device state: AuxWR is checked when the dfh0 ELG pin is
            ' ELGB.
            chkAuxWR.Checked = DeviceObj.ELGPins(cls2xBarG3.eDACCHAN.dfh0) = cls2xBarG3.eELGPins.ELGB
            chkCheckContact.Checked = DeviceObj.EnableCheckContact

        Catch ex As Exception
            ExceptionHandler("Load", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Loads every control from device and EEPROM state. Localupdate is True throughout and is
    ''' reset to False after the Try, so it clears even when an exception stops setup partway.
    ''' </summary>
    Private Sub initControls()
        Localupdate = True
        Dim i As Short
        Try
            ' The target column offers three reference indices 0–2, displayed as the positive
            ' reference voltages stored in BarInterfEE.
            Dim tableVal As New DataTable
            tableVal.Columns.Add("RefIdx", GetType(Byte))
            tableVal.Columns.Add("RefVal", GetType(Single))
            tableVal.Rows.Add(0, refVoltage(0, True))
            tableVal.Rows.Add(1, refVoltage(1, True))
            tableVal.Rows.Add(2, refVoltage(2, True))

            colTarget.ValueMember = "RefIdx"
            colTarget.DisplayMember = "RefVal"
            colTarget.DataSource = tableVal

            lstWrCal.DisplayMember = "TargetRes"
            lstWrCal.DataSource = wrCalVals
            'Write Calibration
            '---Up
            Dim tmp As Short
            ' SliderType is switched to UpFB and then DownFB to read each direction's write
            ' factors, then restored from tmp. Reordering these lines would store one direction's
            ' factors under the other's label.
            tmp = DeviceObj.SliderType

            WrCal.Clear()
            DeviceObj.SliderType = cls2xBarG3.eSlideType.UpFB
            ' Factor indices are passed in the order 2, 1, 0 to eWrCal for each channel.
            WrCal.Add(New eWrCal(0, "UP", DeviceObj.WriteCalibrationFactor(0, 2), DeviceObj.WriteCalibrationFactor(0, 1), DeviceObj.WriteCalibrationFactor(0, 0)))
            WrCal.Add(New eWrCal(1, "UP", DeviceObj.WriteCalibrationFactor(1, 2), DeviceObj.WriteCalibrationFactor(1, 1), DeviceObj.WriteCalibrationFactor(1, 0)))
            DeviceObj.SliderType = cls2xBarG3.eSlideType.DownFB
            WrCal.Add(New eWrCal(0, "DOWN", DeviceObj.WriteCalibrationFactor(0, 2), DeviceObj.WriteCalibrationFactor(0, 1), DeviceObj.WriteCalibrationFactor(0, 0)))
            WrCal.Add(New eWrCal(1, "DOWN", DeviceObj.WriteCalibrationFactor(1, 2), DeviceObj.WriteCalibrationFactor(1, 1), DeviceObj.WriteCalibrationFactor(1, 0)))
            DeviceObj.SliderType = CType(tmp, cls2xBarG3.eSlideType)
            grdWRCal.DataSource = WrCal

            grfWrCal.Text = "Writer Resistance Calibration"
            grfWrCal.PeString.SubTitle = ""
            grfWrCal.PeString.YAxisLabel = "Target (Ohm)"
            grfWrCal.PeString.XAxisLabel = "Measured (Ohm)"

            grfWrCal.PeUserInterface.Allow.Zooming = 3
            grfWrCal.PeUserInterface.Allow.UserInterface = Gigasoft.ProEssentials.Enums.AllowUserInterface.ZoomSubsetsOnly
            grfWrCal.PeConfigure.PrepareImages = True
            grfWrCal.PePlot.Method = Gigasoft.ProEssentials.Enums.SGraphPlottingMethod.Points
            grfWrCal.PePlot.Option.BestFitDegree = Gigasoft.ProEssentials.Enums.BestFitDegree.Linear

            grfWrCal.PeData.SubsetByPoint = False
            ' Four subsets, labelled below in the same order as the WrCal rows: CH0 UP, CH1 UP,
            ' CH0 DOWN, CH1 DOWN.
            grfWrCal.PeData.Subsets = 4

            grfWrCal.PeString.SubsetLabels(0) = "CH0 UP"
            grfWrCal.PeString.SubsetLabels(1) = "CH1 UP"
            grfWrCal.PeString.SubsetLabels(2) = "CH0 DOWN"
            grfWrCal.PeString.SubsetLabels(3) = "CH1 DOWN"
            'auxbias gain
            'Initialize 2xBar gains
            Dim tableGain As New DataTable
            tableGain.Columns.Add("GSel", GetType(Byte))
            tableGain.Columns.Add("DispVal", GetType(String))
            Dim Rval() As String = Nothing
            Dim ampVal() As String = Nothing
            ' Fills both arrays by reference. GSel is each entry's array index, so a gain
            ' selection is the position in ampVal. If ampVal stays Nothing, UBound throws and the
            ' remaining controls keep their defaults.
            DeviceObj.GetResAndAmpRanges(Rval, ampVal)
            For i = 0 To UBound(ampVal)
                tableGain.Rows.Add(i, ampVal(i))
            Next
            'AuxBias4Gain
            ColGain.ValueMember = "GSel"
            ColGain.DisplayMember = "DispVal"
            ColGain.DataSource = tableGain

            cmbDeviceSelection.SelectedIndex = 1
            'SliderPosition
            cmbDacChan.SelectedIndex = 0 'DAC 0
            cmbVoltCur.SelectedIndex = 0
            ' The handlers are invoked explicitly so their dependent setup runs for the indices
            ' just assigned.
            cmbDeviceSelection_SelectedIndexChanged(cmbDeviceSelection, New System.EventArgs())
            cmbDacChan_SelectedIndexChanged(cmbDacChan, New System.EventArgs())
            'RunStress
            cmbShield.SelectedIndex = 0
            'Manual Control
            cmbManual.SelectedIndex = 0
            'Calibration
            cmbPartForCalibration.SelectedIndex = 1
            'Feedback
            lstFeedBack.Items.Add("-")
            'clamping voltage
            cmbClampingSelector.SelectedIndex = 0
            'Bias
            Localupdate = True
            'BarG3
            cmbBarG3.SelectedIndex = 0
            'DCTest
            cmbMuxP.SelectedIndex = DeviceObj.MuxAddr And &HFS
            ' Bits 4–7 of MuxAddr give the negative mux index; the line above takes bits 0–3 for
            ' the positive one.
            cmbMuxN.SelectedIndex = CInt(DeviceObj.MuxAddr >> 4) And &HFS
            cmbBarg3Gain.SelectedIndex = DeviceObj.DCGainSelect
            'Reading
            cmbISOSource.SelectedIndex = DeviceObj.ISOMuxAddr And 7
            ' Combo indices are taken directly from device values, so each list must have at least
            ' as many entries as the largest value returned.
            cmbChan.SelectedIndex = curHDW.MRChannel
            'Add DC Test Ref
            cmbtestRef.SelectedIndex = 0
            'Bias
            cmbBiasModeDFH.SelectedIndex = CShort(DeviceObj.AuxBiasMode(cls2xBarG3.eDACCHAN.dfh0))
            cmbBiasModeELG.SelectedIndex = CShort(DeviceObj.AuxBiasMode(cls2xBarG3.eDACCHAN.elg0))
            'ADC

            If DeviceObj.DiagADCOverride Then
                ' Index 0 means no ADC override, 1 means override using the QST ADC, and 2 means
                ' override with the other ADC.
                If DeviceObj.UseQSTADC Then
                    cmbAdcToUSe.SelectedIndex = 1
                Else
                    cmbAdcToUSe.SelectedIndex = 2
                End If
            Else
                cmbAdcToUSe.SelectedIndex = 0
            End If

        Catch ex As Exception
            ExceptionHandler("InitControls", ex, ErrModID)
        End Try
        Localupdate = False
    End Sub

    ''' <summary>
    ''' Returns the BarInterfEE reference for range 0–2 and polarity; any other index yields 0.
    ''' Callers passing literals pass copies, so ByRef has no effect on them.
    ''' </summary>
    Private Function refVoltage(ByRef idx As Short, ByRef pos As Boolean) As Single
        Select Case idx
            Case 0
                If pos Then
                    refVoltage = DeviceObj.BarInterfEE.EEGetField(eBarIntEEFields.di_Vp0)
                Else
                    refVoltage = DeviceObj.BarInterfEE.EEGetField(eBarIntEEFields.di_Vn0)
                End If
            Case 1
                If pos Then
                    refVoltage = DeviceObj.BarInterfEE.EEGetField(eBarIntEEFields.di_Vp1)
                Else
                    refVoltage = DeviceObj.BarInterfEE.EEGetField(eBarIntEEFields.di_Vn1)
                End If
            Case 2
                If pos Then
                    refVoltage = DeviceObj.BarInterfEE.EEGetField(eBarIntEEFields.di_Vp2)
                Else
                    refVoltage = DeviceObj.BarInterfEE.EEGetField(eBarIntEEFields.di_Vn2)
                End If
            Case Else
                refVoltage = 0.0F
        End Select
    End Function
    ''' <summary>
    ''' Clears pending input, sends one command line, waits for 100 stopwatch units in a busy loop
    ''' that blocks the UI thread, then reads only what has arrived. A reply still arriving after
    ''' that wait is cut off. Any exception yields an empty string.
    ''' </summary>
    Public Function FlukeRead(ByRef command_Renamed As String) As String
        Dim result, returnVal As String
        Dim CSW As New Quasi97.CStopWatchMM
        Try

            com232.DiscardInBuffer()
            com232.WriteLine(command_Renamed) 'SCPI 
            CSW.Reset()
            Do
            Loop While CSW.ElapsedTime < 100

            result = com232.ReadExisting()
            returnVal = result.TrimEnd(vbCrLf)

            FlukeRead = returnVal
        Catch
            FlukeRead = ""
        End Try

    End Function

    ''' <summary>
    ''' Sends without reading a reply; unlike FlukeRead, exceptions reach the caller.
    ''' </summary>
    Public Sub FlukeWrite(ByRef command_Renamed As String)
        com232.WriteLine(command_Renamed)
    End Sub

    ''' <summary>
    ''' Restores the single "-" placeholder that initControls puts in the list.
    ''' </summary>
    Private Sub lstFeedBack_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstFeedBack.DoubleClick
        lstFeedBack.Items.Clear()
        lstFeedBack.Items.Add("-")

    End Sub

    ''' <summary>
    ''' When checked, the eight gain and offset boxes are disabled. When unchecked, they are enabled
    ''' and filled from the device for dfh0, dfh1, elg0 and elg1. The third argument is CShort of
    ''' (mode &lt;&gt; mode5V): -1 when the mode is not 5 V, 0 when it is.
    ''' </summary>
    Private Sub chkDefDACCAlib_Click() Handles chkDefDACCAlib.Click
        Try
            Dim enabled As Boolean = (Not chkDefDACCAlib.Checked)
            txtDacNGain0.Enabled = enabled
            txtDacNOffs0.Enabled = enabled
            txtDacNGain1.Enabled = enabled
            txtDacNOffs1.Enabled = enabled
            txtDacNGain2.Enabled = enabled
            txtDacNOffs2.Enabled = enabled
            txtDacNGain3.Enabled = enabled
            txtDacNOffs3.Enabled = enabled
            If chkDefDACCAlib.Checked = False Then
                txtDacNGain0.Text = CStr(DeviceObj.AuxBiasDACGain(cls2xBarG3.eDACCHAN.dfh0, , CShort(DeviceObj.AuxBiasMode(cls2xBarG3.eDACCHAN.dfh0) <> cls2xBarG3.EAuxMode.mode5V)))
                txtDacNOffs0.Text = CStr(DeviceObj.AuxBiasDACOffs(cls2xBarG3.eDACCHAN.dfh0, , CShort(DeviceObj.AuxBiasMode(cls2xBarG3.eDACCHAN.dfh0) <> cls2xBarG3.EAuxMode.mode5V)))

                txtDacNGain1.Text = CStr(DeviceObj.AuxBiasDACGain(cls2xBarG3.eDACCHAN.dfh1, , CShort(DeviceObj.AuxBiasMode(cls2xBarG3.eDACCHAN.dfh1) <> cls2xBarG3.EAuxMode.mode5V)))
                txtDacNOffs1.Text = CStr(DeviceObj.AuxBiasDACOffs(cls2xBarG3.eDACCHAN.dfh1, , CShort(DeviceObj.AuxBiasMode(cls2xBarG3.eDACCHAN.dfh1) <> cls2xBarG3.EAuxMode.mode5V)))

                txtDacNGain2.Text = CStr(DeviceObj.AuxBiasDACGain(cls2xBarG3.eDACCHAN.elg0, , CShort(DeviceObj.AuxBiasMode(cls2xBarG3.eDACCHAN.elg0) <> cls2xBarG3.EAuxMode.mode5V)))
                txtDacNOffs2.Text = CStr(DeviceObj.AuxBiasDACOffs(cls2xBarG3.eDACCHAN.elg0, , CShort(DeviceObj.AuxBiasMode(cls2xBarG3.eDACCHAN.elg0) <> cls2xBarG3.EAuxMode.mode5V)))

                txtDacNGain3.Text = CStr(DeviceObj.AuxBiasDACGain(cls2xBarG3.eDACCHAN.elg1, , CShort(DeviceObj.AuxBiasMode(cls2xBarG3.eDACCHAN.elg1) <> cls2xBarG3.EAuxMode.mode5V)))
                txtDacNOffs3.Text = CStr(DeviceObj.AuxBiasDACOffs(cls2xBarG3.eDACCHAN.elg1, , CShort(DeviceObj.AuxBiasMode(cls2xBarG3.eDACCHAN.elg1) <> cls2xBarG3.EAuxMode.mode5V)))

            End If

        Catch ex As Exception
            ExceptionHandler("chkDefDACCalib_Click", ex, ErrModID)
        End Try
    End Sub


    Private Sub txtISOWriteExistingShort_lostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtISOWriteExistingShort.LostFocus
        Try
            ' Stores the typed value, formatted by FormatEENum, for the shield selected in
            ' cmbShield. Non-numeric text becomes 0.
            DeviceObj.ISOExistingShort(cmbShield.SelectedIndex, eBarIntEEFields.di_R0_LSB_5V) = FormatEENum(CSng(Val(txtISOWriteExistingShort.Text)))
            ' Reading back makes the box show the stored, formatted value rather than the raw
            ' entry.
            txtISOWriteExistingShort.Text = CStr(DeviceObj.ISOExistingShort(cmbShield.SelectedIndex, eBarIntEEFields.di_R0_LSB_5V))

        Catch ex As Exception
            ExceptionHandler("txtISOWRiteExistingShort", ex, ErrModID)
        End Try
    End Sub


End Class

' Diagnostics window for a split power-supply hardware object held in curHDW, covering EEPROM
' images, single registers, ADC channels, status words, LEDs, cooling, relay and field-sweep
' settings. Assigning curHDW subscribes the form to that object's registry word and block events,
' which come back out as UpdateStatus text, and picks up the field-sweep interface when the object
' implements it. Load fills the controls from curHDW while frmLoading is set, so change handlers
' that check that flag don't write the same values back. Long reads share one abort flag:
' ResetAbort clears it, btnAbort sets it, the loops poll it after DoEvents, and AbortDone disables
' the button again.
Option Strict Off
Option Explicit On
Public Class frmDiag
    Const ErrModID As String = "frmDiag: "

    ''' <summary>
    ''' Control arrays built in Load from the designer controls; position i of the three sweep
    ''' arrays stands for sweep channel i * 2, so 0, 2 and 4.
    ''' </summary>
    Private lblQMSStatus() As Label
    Private chkSWEnb() As CheckBox 'fields sweeping
    Private txtSwStart() As TextBox 'fields sweeping
    Private txtSwStep() As TextBox ' fields sweeping
    ''' <summary>
    ''' Created in Load on grdEEPROM and kept in a field for the life of the form.
    ''' </summary>
    Private EnhGrid As Quasi97.clsGridCopyPaste
    ''' <summary>
    ''' True only while Load copies hardware values into the controls; handlers that check it return
    ''' early so that filling a control doesn't write back to curHDW.
    ''' </summary>
    Private frmLoading As Boolean = False

    ''' <summary>
    ''' Set by btnAbort and polled by the read loops after each DoEvents; ResetAbort clears it at
    ''' the start of each run.
    ''' </summary>
    Private m_bAborted As Boolean = False

    ''' <summary>
    ''' Raised once per registry word message and once per word of a block message.
    ''' </summary>
    Public Event UpdateStatus(ByVal St As String)

    ''' <summary>
    ''' Holds curHDW itself when that object also implements iSplitSweepIntrf, otherwise Nothing;
    ''' Load enables the sweep group only when it is set.
    ''' </summary>
    Dim mvarFieldSweep As iSplitSweepIntrf = Nothing
    Dim mvarCurHDW As clsHardware

    Public Property curHDW() As clsHardware
		Get
			curHDW = mvarCurHDW
		End Get
		Set(value As clsHardware)
			' The handlers on the old object are removed before it is replaced, so the form
			' doesn't keep receiving registry events from it or get the same event twice after a
			' later assignment.
			If Not mvarCurHDW Is Nothing Then
				RemoveHandler mvarCurHDW.Registry().RegWordEvent, AddressOf frmDiag_RegWordEvent
				RemoveHandler mvarCurHDW.Registry().RegBlockEvent, AddressOf frmDiag_RegBlockEvent
			End If
			mvarCurHDW = value
			' The new object's registry is subscribed without a Nothing check, so the value
			' assigned is expected to be an object.
			AddHandler mvarCurHDW.Registry().RegWordEvent, AddressOf frmDiag_RegWordEvent
			AddHandler mvarCurHDW.Registry().RegBlockEvent, AddressOf frmDiag_RegBlockEvent

			If TypeOf mvarCurHDW Is iSplitSweepIntrf Then
				mvarFieldSweep = mvarCurHDW
			Else
				mvarFieldSweep = Nothing
			End If
		End Set
	End Property

	Private Sub frmDiag_RegWordEvent(ByRef strVal As String)
		RaiseEvent UpdateStatus(strVal)
	End Sub
	''' <summary>
	''' Raises one UpdateStatus per word, as four hex digits after the prefix: strVal "R" with buf
	''' {&amp;H12, &amp;HABCD} gives "R 0012" and then "R ABCD".
	''' </summary>
	Private Sub frmDiag_RegBlockEvent(ByRef strVal As String, ByRef buf() As UShort)

		Dim i As Integer
		For i = 0 To UBound(buf)
			RaiseEvent UpdateStatus(strVal & " " & buf(i).ToString("X4"))
		Next i

	End Sub

	''' <summary>
	''' Clears both the form flag and the hardware-level abort flag and enables Abort; call it
	''' before any loop that polls m_bAborted.
	''' </summary>
	Private Sub ResetAbort()
		btnAbort.Enabled = True
		m_bAborted = False
		curHDW.AbortOpr = False
	End Sub

	Private Sub AbortDone()
		btnAbort.Enabled = False
	End Sub
	''' <summary>
	''' Returns the averaging count from txtAve; text that isn't a number, or is zero or negative,
	''' becomes 1 and the box is rewritten to "1".
	''' </summary>
	Private Function GetAve() As Integer
		Dim Val As Integer = 1
		If Not Int32.TryParse(txtAve.Text, Val) OrElse Val <= 0 Then
			Val = 1
			txtAve.Text = Val.ToString()
		End If
		Return Val
	End Function
	''' <summary>
	''' Calls fcn up to GetAve() times, sums the raw readings in a UInt64 so the sum can't overflow,
	''' then shows the average as a converted value (two decimals) and as hex.
	''' </summary>
	Private Sub LoopRead(ByVal fcn As Func(Of UInt16), ByRef mvLB As Label, ByRef dacLB As Label)
		If curHDW Is Nothing Then Return
		Try

			ResetAbort()
			Dim ave As Integer = GetAve()

			Dim tAdc As UInt16
			Dim tAdc16 As UInt64 = 0
			For i As Integer = 1 To ave
				tAdc = fcn.Invoke()
				tAdc16 = tAdc16 + tAdc
				System.Windows.Forms.Application.DoEvents()
				If m_bAborted Then
					' After an abort only i reads have been summed, so the divisor drops to i;
					' with an average of 10 aborted after the 4th read, the sum is divided by 4.
					ave = i
					Exit For
				End If
			Next i
			' "/" yields a Double that is rounded back into the UInt64: readings &H100, &H101,
			' &H101 sum to 770, 770 / 3 = 256.67, which becomes 257 and is shown as "0101".
			tAdc16 = tAdc16 / ave

			Dim tVal As Single = curHDW.Adc2Val(tAdc16)
			mvLB.Text = tVal.ToString("F2")
			dacLB.Text = tAdc16.ToString("X4")

		Catch ex As Exception
			ExceptionHandler(ex, ErrModID, "LoopRead")
		Finally
			AbortDone()
		End Try
	End Sub

	''' <summary>
	''' In single-channel mode, multiplies column pdColNum of each enabled channel by 1000000
	''' divided by that channel's sensitivity; in dual-channel mode the buffer is left as it is.
	''' </summary>
	Private Sub TCSplitScaleWaveform(ByRef pdBuffer(,,) As Single, ByRef pdColNum As Short, Optional ByVal HighGain As Boolean = True)
		Dim i As Short, j As Integer
		Dim dDCofs(1) As Single, dSens(1) As Single

		With HQST.QSTHardware
			If Not .DualChanMode Then
				' High gain uses the product of the main-board amplifier gain and the Barx2G3 DCV
				' gain; otherwise only the QST hardware DCV gain is used. A sensitivity of 2000
				' gives a factor of 500.
				If HighGain Then
					'High Gain
					dSens(0) = HQST.MainBoardParameters.AmpGain(0) * HQST.Barx2G3Parameters.DCVGain(0)
					dSens(1) = HQST.MainBoardParameters.AmpGain(1) * HQST.Barx2G3Parameters.DCVGain(1)
				Else
					dSens(0) = HQST.QSTHardware.DCVGain(0)
					dSens(1) = HQST.QSTHardware.DCVGain(1)
				End If
				dDCofs(0) = 1000000 / dSens(0)
				dDCofs(1) = 1000000 / dSens(1)
                'Barra 2001+ R2 board
				For i = 0 To 1
                    ' MRChannel + 1 is used as a bit mask over the two channels: MRChannel 0 gives
                    ' 1, so only channel 0 is scaled; 1 gives 2, so only channel 1; 2 gives 3, so
                    ' both.
                    If (((.MRChannel + 1) And (i + 1)) <> 0) Then
                        For j = 0 To pdBuffer.GetUpperBound(1)
                            pdBuffer(i, j, pdColNum) = pdBuffer(i, j, pdColNum) * dDCofs(i)
                        Next j
                    End If
                Next i
			End If 'DualChanMode
		End With

	End Sub
	Private Sub btnCopy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCopy.Click
		If curHDW Is Nothing Then Return
		' Copies the EEPROM's read image into its write image, then rebinds the grid so it shows
		' the change.
		curHDW.EEPROMS.Item(cmbEEPROM.SelectedIndex).EEImageCopyReadToWrite()
		modMain.DGVRebind(grdEEPROM)


	End Sub
	Private Sub btnEERead_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnEERead.Click
		If curHDW Is Nothing Then Return
		Try
			Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
			btnEERead.Enabled = False
			btnEEWrite.Enabled = False
			ResetAbort()

			' Runs once, or repeats every second while chkContOpr is checked, until Abort is
			' pressed; DoEvents lets the Abort click be handled between reads.
			Do
				If chkEEFromFile.Checked Then
					curHDW.EEPROMS.Item(cmbEEPROM.SelectedIndex).EERead_FromFile()
				Else
					curHDW.EEPROMS.Item(cmbEEPROM.SelectedIndex).EEReceive()
				End If
				modMain.DGVRebind(grdEEPROM)

				If m_bAborted OrElse chkContOpr.Checked = False Then Exit Do
				System.Threading.Thread.Sleep(1000)
				Application.DoEvents()
				' Message processing in DoEvents can put the default cursor back, so the wait
				' cursor is set again on each pass.
				Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
			Loop

		Catch ex As Exception
			ExceptionHandler(ex, ErrModID, "BtnEERead")
		Finally
			Cursor.Current = Cursors.Default
			btnEERead.Enabled = True
			btnEEWrite.Enabled = True
			AbortDone()
		End Try
	End Sub

	''' <summary>
	''' A single read-free write of the selected EEPROM, to file or to the device; it has no loop
	''' and doesn't use the abort flag.
	''' </summary>
	Private Sub btnEEWrite_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnEEWrite.Click
		If curHDW Is Nothing Then Return
		Try
			btnEEWrite.Enabled = False
			btnEERead.Enabled = False
			Cursor.Current = Cursors.WaitCursor
			If chkEEFromFile.Checked Then
				curHDW.EEPROMS.Item(cmbEEPROM.SelectedIndex).EEWrite_ToFile()
			Else
				curHDW.EEPROMS.Item(cmbEEPROM.SelectedIndex).EESend()
			End If
			modMain.DGVRebind(grdEEPROM)

		Catch ex As Exception
			ExceptionHandler(ex, ErrModID, "btnEEWrite")
		Finally
			Cursor.Current = Cursors.Default
			btnEEWrite.Enabled = True
			btnEERead.Enabled = True
		End Try
	End Sub
	Private Sub cmbEEPROM_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbEEPROM.SelectedIndexChanged
		' SelectedIndex is -1 when nothing is selected, and then the grid keeps its current
		' source.
		If cmbEEPROM.SelectedIndex <> -1 Then
			grdEEPROM.DataSource = curHDW.EEPROMS.Item(cmbEEPROM.SelectedIndex).EEImg
		End If
	End Sub


    Private Sub cmdBackupAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBackupAll.Click
        Dim i As Integer
        For i = 0 To curHDW.EEPROMS.Count - 1
            ' EEReadFromFile is True only around the send and the backup of each EEPROM, also when
            ' they fail; a failure is reported and the next EEPROM is backed up.
            Try
                curHDW.EEPROMS.Item(i).EEReadFromFile = True
                curHDW.EEPROMS.Item(i).EESend()
                curHDW.EEPROMS.Item(i).BackUPEEPROM()
            Catch ex As Exception
                ExceptionHandler(ex, ErrModID, "cmdBackupAll")
            Finally
                curHDW.EEPROMS.Item(i).EEReadFromFile = False
            End Try
        Next i
    End Sub

	''' <summary>
	''' Rebinds the EEPROM grid every time the form is activated, and colors the presence indicator
	''' green when curHDW reports the power supply present and red otherwise.
	''' </summary>
	Private Sub frmDiag_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		If curHDW Is Nothing Then Return
		modMain.DGVRebind(grdEEPROM)
		'Checks for presence

		If curHDW.PSPresent = True Then
			shpPresent.ForeColor = Color.LimeGreen
		Else
			shpPresent.ForeColor = Color.Red
		End If
	End Sub

	Private Sub frmDiag_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim i As Integer
		' The LED group is enabled only when a fixed diagnostics file exists on disk.
		Dim DiagExists As Boolean = System.IO.File.Exists("C:\Diagnostics.txt")
		If curHDW Is Nothing Then Return
		Try
			frmLoading = True

			' These designer controls are indexed 0 to 2; the sweep loop below relies on each of
			' the three arrays having the same length.
			lblQMSStatus = New Label() {_lblQMSStatus_0, _lblQMSStatus_1, _lblQMSStatus_2}
			chkSWEnb = New CheckBox() {_chkSwEnb_0, _chkSwEnb_1, _chkSwEnb_2}
			txtSwStart = New TextBox() {_txtSwStart_0, _txtSwStart_1, _txtSwStart_2}
			txtSwStep = New TextBox() {_txtSwStep_0, _txtSwStep_1, _txtSwStep_2}

			grpLED.Enabled = DiagExists
			grdEEPROM.AutoGenerateColumns = False
			modMain.DoubleBufferedDGV(grdEEPROM, True)

			cmbVMon.SelectedIndex = 0

			Me.Text = "QPSSplitter2 Diagnostics"

			For i = 0 To curHDW.EEPROMS.Count - 1
				cmbEEPROM.Items.Add(curHDW.EEPROMS.Item(i).ID)
			Next i
			cmbEEPROM.SelectedIndex = 0
			Dim qstList() As String = curHDW.GetMasterChannelNames()
			cmbQSTMaster.Items.Clear()
			For i = 0 To UBound(qstList)
				cmbQSTMaster.Items.Add(qstList(i))
			Next
			' A stored master index past the end of the name list is reset to 0 and saved back:
			' with two names and a stored value of 3, entry 0 is selected.
			i = curHDW.Registry.QSTMaster
			If i >= cmbQSTMaster.Items.Count Then
				i = 0
				curHDW.Registry.QSTMaster = i
			End If
			cmbQSTMaster.SelectedIndex = i
			cmbQPS.SelectedIndex = curHDW.VMonSwitch
			' The cmbHEGain handler doesn't check frmLoading, so this assignment writes the
			' current gain back to curHDW.
			cmbHEGain.SelectedIndex = curHDW.HELoopGain
			btnMeasRes.Enabled = (0 <= cmbQPS.SelectedIndex AndAlso cmbQPS.SelectedIndex <= 5)
            chkQSTBypass.Checked = curHDW.QSTByPass

            EnhGrid = New Quasi97.clsGridCopyPaste(grdEEPROM)

			Dim LEDState As ushort = curHDW.LEDState
			' LEDState bit 0 is Fault, bit 1 Overheat and bit 2 Spare; a nonzero masked value
			' converts to True, so a state of 5 checks Fault and Spare.
			chkFault.Checked = (LEDState And &H1)
			chkOverheat.Checked = (LEDState And &H2)
			chkSpare.Checked = (LEDState And &H4)


			chkCoolOn.Checked = curHDW.CoolingOn

			With cmbCoolStep
				.Items.Clear()
				' The items are 0 to MaxCoolingSteps - 1, so a list index is the same number as
				' the cooling step.
				For i = 0 To curHDW.MaxCoolingSteps - 1
					.Items.Add(i.ToString())
				Next
				.SelectedIndex = curHDW.CoolingSteps
			End With

			chkRelayOn.Checked = curHDW.RelayOn


			txtFldMaxFactor.Text = CStr(curHDW.MaxFieldFactor)

			grpFldSw.Enabled = (Not mvarFieldSweep Is Nothing)
			If grpFldSw.Enabled Then
				With mvarFieldSweep
					txtSwStepCnt.Text = .StepCount.ToString()
					' Box i shows sweep channel i * 2 (channels 0, 2 and 4), the same mapping the
					' sweep change handlers use when they write back.
					For i = 0 To UBound(chkSWEnb)
						Dim n As Integer = i * 2
						chkSWEnb(i).Checked = .Enable(CShort(n))
						txtSwStart(i).Text = .StartPercent(CShort(n)).ToString("0.##")
						txtSwStep(i).Text = .StepPercent(CShort(n)).ToString("0.##")
					Next i
					btnSwPrepare.Enabled = Not HQST Is Nothing AndAlso Not HQST.Hardware Is Nothing
				End With
			End If

		Catch ex As Exception
			ExceptionHandler(ex, ErrModID, "Load")
		Finally
			frmLoading = False
		End Try
	End Sub


	Private Sub btnSingleRead_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSingleRead.Click
		Dim tempVal As UInt16
		If curHDW Is Nothing Then Return
		' The address is typed in hex; text that isn't valid hex makes Parse throw before any read
		' is done.
		curHDW.Registry.USB.SingleRead(UShort.Parse(txtAddr.Text, System.Globalization.NumberStyles.HexNumber), tempVal)
		lblReadData.Text = tempVal.ToString("X4")
	End Sub

	Private Sub btnSingleWrite_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSingleWrite.Click
		If curHDW Is Nothing Then Return
		Dim tAddr As UInt16 = UShort.Parse(txtAddr.Text, System.Globalization.NumberStyles.HexNumber)
		Dim tData As UInt16 = UShort.Parse(txtData.Text, System.Globalization.NumberStyles.HexNumber)
		curHDW.Registry.USB.SingleWrite(tAddr, tData)
		' After the device write, the cached registry image is updated at the typed address less
		' AddrShifter, so the image matches the device; typed &H0110 with a shifter of &H0100
		' would update image entry &H0010.
		curHDW.Registry.SetImage(CUShort(tAddr - curHDW.Registry().AddrShifter), tData)
	End Sub

	Private Sub cmbQSTMaster_ItemChange(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbQSTMaster.SelectedIndexChanged
		If curHDW Is Nothing OrElse frmLoading Then Return
		curHDW.Registry.QSTMaster = cmbQSTMaster.SelectedIndex
	End Sub

	''' <summary>
	''' Joins the messages with ", ", so {"A", "B"} gives "A, B"; an empty array gives "All OK".
	''' </summary>
	Private Function CombineMsg(ByRef msg() As String) As String
		If msg.Length = 0 Then Return "All OK"
		Dim r As String = ""
		For Each rInfo As String In msg
			If r <> "" Then
				r &= ", " & rInfo
			Else
				r = rInfo
			End If
		Next
		Return r
	End Function
	Private Sub cmdQMSStatus_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdQMSStatus.Click
		Dim BackupMast As Short
		Dim strMsg As String
		If curHDW Is Nothing Then Return
		' The QST master is saved here and restored in Finally, so the selected master is the same
		' after the three status reads as before, even when a read fails.
		BackupMast = curHDW.Registry.QSTMaster
		Try
			Dim tRead As ushort
			For i As Integer = 0 To 2
				tRead = curHDW.PSCol(i).GetPSStatus()
				lblQMSStatus(i).Text = "0x" & tRead.ToString("X4")
				' The label text shows the raw status word and the tooltip shows the axis name
				' followed by the decoded messages for that word.
				strMsg = curHDW.PSCol(i).Axis & ": " & CombineMsg(curHDW.PSCol(i).GetStatusMessages(tRead))
				ToolTip1.SetToolTip(lblQMSStatus(i), strMsg)
			Next i
		Catch ex As Exception
			ExceptionHandler(ex, ErrModID, "cmdQPSStatus_Click")
		Finally
			curHDW.Registry.QSTMaster = BackupMast
		End Try
	End Sub

	Private Sub chkLED_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFault.CheckedChanged, chkOverheat.CheckedChanged, chkSpare.CheckedChanged
		If curHDW Is Nothing OrElse frmLoading Then Return

		Dim cmp As CheckBox = sender
		' Each LED checkbox carries its bit mask in Tag; the handler reads the current LEDState
		' and sets or clears only that bit.
		Dim tag As ushort = CType(cmp.Tag, ushort)

		Dim LEDState As ushort = curHDW.LEDState

		Dim val As ushort
		If cmp.Checked Then
			val = (LEDState Or tag)
		Else
			' Clearing uses the inverted mask: a state of 5 with the box tagged 4 unchecked gives
			' 5 And Not 4 = 1.
			val = (LEDState And (Not tag))
		End If
		curHDW.LEDState = val
	End Sub

	Private Sub chkCoolOn_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCoolOn.CheckedChanged
		If curHDW Is Nothing OrElse frmLoading Then Return
		curHDW.CoolingOn = chkCoolOn.Checked
	End Sub

	Private Sub cmbCoolStep_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCoolStep.SelectedIndexChanged
		If curHDW Is Nothing OrElse frmLoading Then Return
		curHDW.CoolingSteps = cmbCoolStep.SelectedIndex
	End Sub

	Private Sub cmbQPS_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbQPS.SelectedIndexChanged
		If curHDW Is Nothing OrElse frmLoading Then Return
		curHDW.VMonSwitch = cmbQPS.SelectedIndex
		' Resistance can be measured only for the first six monitor positions (indexes 0 to 5),
		' the same rule Load applies.
		btnMeasRes.Enabled = (0 <= cmbQPS.SelectedIndex AndAlso cmbQPS.SelectedIndex <= 5)
	End Sub

	Private Sub cmdQPSStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdQPSStatus.Click
		If curHDW Is Nothing Then Return
		Dim tVal As uInteger = curHDW.Status()
		' X4 is a minimum width, so a status above &HFFFF is shown with more digits.
		lblQPSStatusNum.Text = "0x" & tVal.ToString("X4")
		Dim msg As String = CombineMsg(curHDW.GetStatusMessages(tVal))
		ToolTip1.SetToolTip(lblQPSStatusNum, msg)
	End Sub

	Private Sub btnAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbort.Click
		m_bAborted = True
		' Both flags are set: m_bAborted ends the form's loops and AbortOpr is left for curHDW's
		' own operations to check.
		curHDW.AbortOpr = True
	End Sub
	''' <summary>
	''' Runs GetAve() burst reads of the six ADC channels, sums each channel in a UInt64, and shows
	''' each average as a converted value and as hex; an abort divides by the number of bursts done.
	''' </summary>
	Private Sub btnBurstRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBurstRead.Click
		If curHDW Is Nothing Then Return
		Try
			ResetAbort()
			Dim ave As Integer = GetAve()
			Dim tADC32(5) As UInt64, tADC16() As UInt16 = Nothing, tVal() As Single
			For i As Integer = 1 To ave
				tVal = Nothing
				curHDW.ADC_BurstRead(tADC16, tVal)
				' The sums array has six slots, so each burst is expected to return at most six
				' readings.
				For j As Integer = 0 To UBound(tADC16)
					tADC32(j) += tADC16(j)
				Next
				System.Windows.Forms.Application.DoEvents()
				If m_bAborted Then
					ave = i : Exit For
				End If
			Next
			For i As Integer = 0 To UBound(tADC16)
				' Same rounding as LoopRead: sums 300 and 301 over two bursts give 150 and 150.5,
				' and 150.5 rounds to the even 150.
				tADC32(i) = tADC32(i) / ave
			Next

			With curHDW

				'6 ADC
				lblV1_HE_Sns.Tag = .Adc2Val(CUShort(tADC32(0)))
				lblV1_HE_Sns.Text = CSng(lblV1_HE_Sns.Tag).ToString("F2")
				lblV1_HE_Sns_Hex.Text = tADC32(0).ToString("X4")
				lblV2_QST_In.Tag = .Adc2Val(CUShort(tADC32(1)))
				lblV2_QST_In.Text = CSng(lblV2_QST_In.Tag).ToString("F2")
				lblV2_QST_In_Hex.Text = tADC32(1).ToString("X4")
				lblV3_Gnd.Tag = .Adc2Val(CUShort(tADC32(2)))
				lblV3_Gnd.Text = CSng(lblV3_Gnd.Tag).ToString("F2")
				lblV3_Gnd_Hex.Text = tADC32(2).ToString("X4")
				lblV4_2_5Ref.Tag = .Adc2Val(CUShort(tADC32(3)))
				lblV4_2_5Ref.Text = CSng(lblV4_2_5Ref.Tag).ToString("F2")
				lblV4_2_5Ref_Hex.Text = tADC32(3).ToString("X4")
				lblV5_VMon_QST.Tag = .Adc2Val(CUShort(tADC32(4)))
				lblV5_VMon_QST.Text = CSng(lblV5_VMon_QST.Tag).ToString("F2")
				lblV5_VMon_QST_Hex.Text = tADC32(4).ToString("X4")
				lblV6_VMon_ADC.Tag = .Adc2Val(CUShort(tADC32(5)))
				lblV6_VMon_ADC.Text = CSng(lblV6_VMon_ADC.Tag).ToString("F2")
				lblV6_VMon_ADC_Hex.Text = tADC32(5).ToString("X4")
			End With
		Catch ex As Exception
			ExceptionHandler(ex, ErrModID, "btnBurstRead_Click")
		Finally
			AbortDone()
		End Try
	End Sub

	''' <summary>
	''' Each single-channel button passes a lambda, so the property is read again on every averaging
	''' pass rather than once.
	''' </summary>
	Private Sub btnRead_V1_HE_Sns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRead_V1_HE_Sns.Click
		LoopRead(Function() curHDW.HE_Sns_DAC, lblV1_HE_Sns, lblV1_HE_Sns_Hex)
	End Sub

	Private Sub btnRead_V1_QST_In_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRead_V1_QST_In.Click
		LoopRead(Function() curHDW.QST_In_DAC, lblV2_QST_In, lblV2_QST_In_Hex)
	End Sub

	Private Sub btnRead_V3_Gnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRead_V3_Gnd.Click
		LoopRead(Function() curHDW.Gnd_DAC, lblV3_Gnd, lblV3_Gnd_Hex)
	End Sub

	Private Sub btnRead_V4_2_5Ref_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRead_V4_2_5Ref.Click
		LoopRead(Function() curHDW.R2_5Ref_DAC, lblV4_2_5Ref, lblV4_2_5Ref_Hex)
	End Sub

	Private Sub btnRead_V5_VMon_QST_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRead_V5_VMon_QST.Click
		LoopRead(Function() curHDW.VMon_QST_DAC, lblV5_VMon_QST, lblV5_VMon_QST_Hex)
	End Sub

	Private Sub btnRead_V6_VMon_ADC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRead_V6_VMon_ADC.Click
		LoopRead(Function() curHDW.VMon_ADC_DAC, lblV6_VMon_ADC, lblV6_VMon_ADC_Hex)
	End Sub

	Private Sub btnMeasRes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMeasRes.Click
		If curHDW Is Nothing Then Return
		' The monitor position selected in cmbQPS is first mapped to a master channel, and that
		' channel's magnet resistance is what is shown.
		lblMagRes.Text = curHDW.MagnetResistance(curHDW.VMonToMasterChan(cmbQPS.SelectedIndex), 0).ToString("F2")
	End Sub

	Private Sub cmbHEGain_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbHEGain.SelectedIndexChanged
		If curHDW Is Nothing Then Return
		curHDW.HELoopGain = CUShort(cmbHEGain.SelectedIndex)
	End Sub

	Private Sub chkRelayOn_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRelayOn.CheckedChanged
		If curHDW Is Nothing OrElse frmLoading Then Return
		curHDW.RelayOn = chkRelayOn.Checked
	End Sub

	Private Sub btnResetRelay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResetRelay.Click
		If curHDW Is Nothing Then Return
		curHDW.ResetRelay()
	End Sub

	Private Sub btnResetHE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResetHE.Click
		If curHDW Is Nothing Then Return
		' Writes 1 and then 0 to the HEErrClear field, giving a single pulse on that bit.
		curHDW.Registry().SetRegBits(clsHardware.RegHELoop.Addr, clsHardware.RegHELoop.HEErrClear, &H1I)
		curHDW.Registry().SetRegBits(clsHardware.RegHELoop.Addr, clsHardware.RegHELoop.HEErrClear, &H0I)
	End Sub

    ''' <summary>
    ''' Maps the sequence of positions to VMon values; btnMeasResQST looks up the position of the
    ''' selected value in this array.
    ''' </summary>
    Private vSwitch() As clsHardware.VMon = {clsHardware.VMon.VMon1, clsHardware.VMon.VMon2, clsHardware.VMon.VMon3, _
                                             clsHardware.VMon.VMon4, clsHardware.VMon.VMon5, clsHardware.VMon.VMon6}

    Private Sub btnMeasResQST_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMeasResQST.Click
        If curHDW Is Nothing Then Return
        ' With Option Strict Off the combo index converts straight to a VMon value, and IndexOf
        ' finds that value's position in vSwitch.
        Dim vmon As clsHardware.VMon = cmbQPS.SelectedIndex
        Dim day As Short = Array.IndexOf(Of clsHardware.VMon)(vSwitch, vmon)
        ' Positions that aren't found, or that are at or past MaxQPSNumber * ChannelsPerAxis,
        ' clear both labels; with 1 supply and 3 channels per axis, only positions 0 to 2 are
        ' measured.
        If day = -1 OrElse day >= curHDW.MaxQPSNumber * curHDW.ChannelsPerAxis Then
            lblMagResQST.Text = ""
            lblMagTemp.Text = ""
        Else
            Dim tDbl As Single = curHDW.MagnetResistanceQST(day, 0)
            lblMagResQST.Text = tDbl.ToString("F2")
            ' The temperature is derived from the resistance just measured, so both labels come
            ' from the same reading.
            tDbl = curHDW.MagnetTemperature(day, tDbl)
            lblMagTemp.Text = tDbl.ToString("F2")
        End If

    End Sub

    Private Sub btnReadVMon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReadVMon.Click
        If curHDW Is Nothing Then Return
        ' The monitor switch is saved first and restored in Finally, so reading another monitor
        ' here leaves the hardware's switch as it was.
        Dim backupVMon As clsHardware.VMon = curHDW.VMonSwitch
        Try

            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            btnReadVMon.Enabled = False
            ResetAbort()
            curHDW.VMonSwitch = curHDW.vSwitch(cmbVMon.SelectedIndex)

            ' Reads the selected monitor once, or once a second while chkContOpr is checked, until
            ' Abort is pressed.
            Do
                Dim tADC As UInt16 = curHDW.VMon_ADC_DAC
                Dim tVal As Single = curHDW.Adc2Val(tADC)
                lblVMon.Text = tVal.ToString("F2")


                If m_bAborted OrElse chkContOpr.Checked = False Then Exit Do
                System.Threading.Thread.Sleep(1000)
                Application.DoEvents()
                Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            Loop


        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "btnReadVMon_Click")
        Finally
            curHDW.VMonSwitch = backupVMon

            btnReadVMon.Enabled = True
            AbortDone()
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        End Try

    End Sub

    Private Sub chkQSTBypass_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkQSTBypass.CheckedChanged
        If curHDW Is Nothing OrElse frmLoading Then Return
        curHDW.QSTByPass = chkQSTBypass.Checked
    End Sub


    ''' <summary>
    ''' Enter commits the value in the same way as leaving the box does.
    ''' </summary>
    Private Sub txtFldMaxFactor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFldMaxFactor.KeyDown
        If e.KeyCode <> System.Windows.Forms.Keys.Return Then Exit Sub
        txtFldMaxFactor_Leave(sender, Nothing)
    End Sub

    Private Sub txtFldMaxFactor_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFldMaxFactor.Leave
        If curHDW Is Nothing Then Return
        ' The text is converted implicitly when it is assigned to the numeric property.
        curHDW.MaxFieldFactor = txtFldMaxFactor.Text
    End Sub
    Private Sub chkSwEnb_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _chkSwEnb_2.CheckedChanged, _chkSwEnb_1.CheckedChanged, _chkSwEnb_0.CheckedChanged
        If curHDW Is Nothing Then Return
        ' The sender's position in chkSWEnb times 2 gives the sweep channel, so the boxes map to
        ' channels 0, 2 and 4 as in Load.
        Dim i As Integer = Array.IndexOf(chkSWEnb, sender) * 2
        mvarFieldSweep.Enable(CShort(i)) = CType(sender, CheckBox).Checked
    End Sub
    Private Sub txtSwStart_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _txtSwStart_2.KeyDown, _txtSwStart_1.KeyDown, _txtSwStart_0.KeyDown
        If e.KeyCode <> System.Windows.Forms.Keys.Return Then Exit Sub
        txtSwStart_Leave(sender, Nothing)
    End Sub
    Private Sub txtSwStart_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles _txtSwStart_2.Leave, _txtSwStart_1.Leave, _txtSwStart_0.Leave
        If curHDW Is Nothing Then Return
        Dim i As Integer = Array.IndexOf(txtSwStart, sender) * 2
        Dim v As Single
        ' Text that doesn't parse leaves the sweep setting unchanged, and the box keeps the text
        ' that was typed.
        If Single.TryParse(CType(sender, TextBox).Text, v) Then mvarFieldSweep.StartPercent(CShort(i)) = v
    End Sub

    Private Sub txtSwStep_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _txtSwStep_2.KeyDown, _txtSwStep_1.KeyDown, _txtSwStep_0.KeyDown
        If e.KeyCode <> System.Windows.Forms.Keys.Return Then Exit Sub
        txtSwStep_Leave(sender, Nothing)
    End Sub
    Private Sub txtSwStep_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles _txtSwStep_2.Leave, _txtSwStep_1.Leave, _txtSwStep_0.Leave
        If curHDW Is Nothing Then Return
        Dim i As Integer = Array.IndexOf(txtSwStep, sender) * 2
        Dim v As Single
        If Single.TryParse(CType(sender, TextBox).Text, v) Then mvarFieldSweep.StepPercent(CShort(i)) = v
    End Sub

    Private Sub txtSwStepCnt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSwStepCnt.KeyDown
        If e.KeyCode <> System.Windows.Forms.Keys.Return Then Exit Sub
        txtSwStepCnt_Leave(sender, Nothing)
    End Sub
    Private Sub txtSwStepCnt_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSwStepCnt.Leave
        If curHDW Is Nothing Then Return
        Dim v As Single
        ' The count is parsed as a Single and then rounded to a UShort: "2.5" becomes 2 and "3.5"
        ' becomes 4.
        If Single.TryParse(CType(sender, TextBox).Text, v) Then mvarFieldSweep.StepCount = CUShort(v)
    End Sub

    Private Sub btnSweep_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSweep.Click
        If curHDW Is Nothing Then Return
        Dim capTxt As String = btnSweep.Text
        Dim sweepContext As Object = Nothing
        Try
            btnSweep.Text = "Running..."
            btnSweep.Enabled = False
            Dim waveBuf(0, 0, 0) As Single
            Dim SweepCnt As Integer = CInt(txtSwSweepCnt.Text)
            ' This runs the full sequence with a local context. Any exception is reported through
            ' ExceptionHandler, and Finally only restores the button.
            mvarFieldSweep.SweepPrepare(sweepContext, False, SweepCnt, 1, 1)
            mvarFieldSweep.DoSweep(sweepContext)
            ' The wrapped-up waveform is scaled in high-gain mode, in column 0 only.
            mvarFieldSweep.SweepWrapup(sweepContext, waveBuf)
            TCSplitScaleWaveform(waveBuf, 0)
            waveBuf.GetUpperBound(0)
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "btnSweep_Click")
        Finally
            btnSweep.Text = capTxt
            btnSweep.Enabled = True
            btnSweep.Focus()
        End Try

    End Sub
    ''' <summary>
    ''' The three buttons below split a sweep into steps that share m_context2: prepare first, then
    ''' run the sweep, then wrap up.
    ''' </summary>
    Private Sub btnSwPrepare_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSwPrepare.Click
        If curHDW Is Nothing Then Return
        Try
            Dim SweepCnt As Integer = CInt(txtSwSweepCnt.Text)
            mvarFieldSweep.SweepPrepare(m_context2, False, SweepCnt, 1, 1)
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "btnSwPrepare_Click")
        End Try
    End Sub
    Private Sub btnSwDoSweep_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSwDoSweep.Click
        If curHDW Is Nothing Then Return
        Dim capTxt As String = btnSwDoSweep.Text
        Try
            btnSwDoSweep.Text = "Running..."
            btnSwDoSweep.Enabled = False
            mvarFieldSweep.DoSweep(m_context2)
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "txtSwDoSweep_Click")
        Finally
            btnSwDoSweep.Text = capTxt
            btnSwDoSweep.Enabled = True
            btnSwDoSweep.Focus()
        End Try
    End Sub

    Private Sub btnSwWrapup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSwWrapup.Click
        If curHDW Is Nothing Then Return
        ' Wrap-up here passes Nothing for the buffer, so no waveform is returned or scaled, unlike
        ' btnSweep.
        mvarFieldSweep.SweepWrapup(m_context2, Nothing)
    End Sub

    ''' <summary>
    ''' Context created by SweepPrepare and passed to DoSweep and SweepWrapup; it persists between
    ''' clicks so the three steps can run separately.
    ''' </summary>
    Private m_context2 As Object
End Class

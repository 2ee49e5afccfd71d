' Provides a diagnostic window where control events write directly to the hardware through CurHdw,
' Dut, MainBrd, PowerSupply, UnivInterf and PatGen, and readings come back into labels and text
' boxes. Loading the form fills the scope, mux and ADC-source combo boxes and the register-160 bit
' grid. Choosing default selections there already pushes those settings to the hardware through
' the change handlers. Register and serial buttons parse hex text and read or write raw registers,
' and register 160 is saved and restored around serial transfers. The magnet drive loop runs on
' the UI thread and pumps messages until Quasi.AbortTest is set, while continuous ADC reading runs
' on a background thread gated by an AutoResetEvent and posts results back with BeginInvoke.
Imports QSTservLib
Imports System.Threading
Imports System.ComponentModel

#Disable Warning BC42104 ' Variable '<Invalid>1' is used before it has been assigned a value. A null reference exception could result at runtime.
Partial Class frmDiag2001
    Public FeatureVector As Long
    ''' <summary>
    ''' Backs grdHSAWriteReg with one row per bit of register 160, in bit order, so a row's index is
    ''' the bit it controls in grdHSAWriteReg_CellValueChanged.
    ''' </summary>
    Private HSACtlReg As New DataTable()


    ''' <summary>
    ''' Passed as the module argument to every ExceptionHandler call in this form, alongside a label
    ''' naming the handler.
    ''' </summary>
    Private Const ErrModID As String = "frmDiag2001: " 'Module identification for error handler
    Public Setup As Short = 1
    Public UserName As String = ""
    Public TestID As String
    Public RefreshLogHeader As Boolean

#Region "Quasi interface implementation"
    Private _TestNotAvailable As Boolean = False

    ''' <summary>
    ''' Returns the form instance itself, typed as Object.
    ''' </summary>
    Public ReadOnly Property TestForm() As Object
        Get
            TestForm = Me
        End Get
    End Property


    Public Property TestNotAvailable() As Boolean
        Get
            Return _TestNotAvailable
        End Get
        Set(ByVal value As Boolean)
            _TestNotAvailable = value
        End Set
    End Property

    ''' <summary>
    ''' Empty body, so test-list updates have no effect on this form.
    ''' </summary>
    Public Sub QuasiTestsUpdated(ByRef TestUniqueKey As String, ByRef Substitute As String)

    End Sub
    ''' <summary>
    ''' Reports no pending action for any key passed in.
    ''' </summary>
    Public Function TestActionPending(ByRef TestUniqueKey As String) As Boolean
        Return False
    End Function

#End Region


    Private Sub chkPtPtMode_checkedchanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPtPtMode.CheckedChanged
        Dut.PtPtMode = chkPtPtMode.Checked
    End Sub

    ''' <summary>
    ''' The combo index is sent unchanged as the drive mux number, so the item order must match the
    ''' mux numbering.
    ''' </summary>
    Private Sub cmbDriveMux_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbDriveMux.SelectedIndexChanged
        Dim short32 As Short
        short32 = CShort(cmbDriveMux.SelectedIndex)
        Call Dut.SetPtPtDrvMux(short32)
    End Sub

    Private Sub cmbDUTADC_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbDUTADC.SelectedIndexChanged
        ' The value puts the combo index in bits 12–14 and sets bit 15, inside the &HF000 field;
        ' index 2 gives (2 << 12) Or &H8000 = &HA000.
        CurHdw.SetRegBits(192, &HF000S, CShort((cmbDUTADC.SelectedIndex << 12) Or &H8000S)) 'Select VBMux (BRD_VB_SELECT), enable mux
    End Sub

    Private Sub cmbDUTMode_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbDUTMode.SelectedIndexChanged
        ' The interface number is the combo index, so reordering the items changes what is sent.
        Dut.DutInterface = CShort(cmbDUTMode.SelectedIndex)
    End Sub

    Private Sub cmbMeasMode_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbMeasMode.SelectedIndexChanged
        Dim short55 As Short
        ' Only the first two characters of the item text are used, read as hex; an item starting
        ' "0A" sends mode 10. False is passed as the delay choice.
        short55 = Short.Parse(cmbMeasMode.SelectedItem.ToString.Substring(0, 2), Globalization.NumberStyles.HexNumber)
        Dut.SetPtPtMeasModeWithDelayChoice(short55, False)
    End Sub

    Private Sub CMBsENSEMux_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMBsENSEMux.SelectedIndexChanged
        Call Dut.SetPtPtSnsMux(CShort(CMBsENSEMux.SelectedIndex))
    End Sub

    Private Sub btnMagnetRes_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnMagnetRes.Click
        Try
            ' The text is converted with CSng, so non-numeric input throws and goes to the handler
            ' below instead of updating the label.
            lblMagRes.Text = CStr(PowerSupply.MagnetResistance(CSng(txtFieldDacVolt.Text)))
        Catch excep As Exception
            Call ExceptionHandler("frmQST-2001Diag:btnMagnetRes", excep, ErrModID)
        End Try

    End Sub
    ''' <summary>
    ''' True when the ADC source index is even (0 or 2); contreadadc converts it to the channel
    ''' argument, True giving -1 and False 0, matching the -1/0 that btnMeasADC_Click passes for
    ''' those sources.
    ''' </summary>
    Dim ADCCHan As Boolean = False
    Private Sub btnMeasADC_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnMeasADC.Click
        ' The source is stored on CurHdw first, then the route for that source is set, then one
        ' reading is taken and shown with at least one decimal.
        CurHdw.ADCSource = CShort(cmbADCSource.SelectedIndex)
        ADCCHan = (CurHdw.ADCSource Mod 2) = 0
        Select Case CurHdw.ADCSource
            Case 0
                ' SelectedItem is a StrValue, so Value is its integer code; "MR1 Lo Gain" sends
                ' 513.
                CurHdw.ScopePoint1 = cmbScope1.SelectedItem.Value
                lblMeasADC.Text = Format(CurHdw.HReadADC(-1, 500, 100), "###0.0####")
            Case 1
                CurHdw.ScopePoint2 = cmbScope2.SelectedItem.Value
                lblMeasADC.Text = Format(CurHdw.HReadADC(0, 500, 100), "###0.0####")
            Case 2
                CurHdw.VoltSenseMux() = CShort(cmbVoltSense.SelectedIndex)
                lblMeasADC.Text = Format(CurHdw.HReadADC(-1, 500, 100), "###0.0####")
            Case 3
                CurHdw.CurrentSenseMux() = CShort(cmbCurrentSense.SelectedIndex)
                lblMeasADC.Text = Format(CurHdw.HReadADC(0, 500, 100), "###0.0####")
        End Select
    End Sub
    Private Sub btnRd1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnRd1.Click
        lblInp1.Text = CStr(CurHdw.PrFault)
    End Sub

    Private Sub btnRead_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnRead.Click
        Dim short1 As Short, scount() As Short 'Declare variables

        Dim i As Short
        Try 'Set Error Handler
            btnRead.Enabled = False
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor 'Show the wait cursor

            ' scount gets txtWrRdCount elements (a count of 4 gives indices 0–3) as the buffer for
            ' the block path.
            ReDim scount(myCDbl(txtWrRdCount.Text) - 1)
            For short1 = 0 To myCDbl(txtLoops.Text) - 1
                ' CInt of the CheckState is non-zero for both Checked and Indeterminate, so both
                ' take the block path. Data read there goes into scount and is not displayed.
                If CInt(chkFast.CheckState) Then
                    ' A hex parse into Short reads "8000" and above as negative values ("FFFF"
                    ' gives -1), so the whole 16-bit address range is accepted.
                    Call CurHdw.GetRegBlock(Short.Parse(txtRdAddr.Text, Globalization.NumberStyles.HexNumber), scount, 1)
                Else 'Long Read
                    ' The word path reads the same address count times; only the last value stays
                    ' in lblRead, as four hex digits.
                    For i = 0 To myCDbl(txtWrRdCount.Text) - 1
                        lblRead.Text = CurHdw.GetRegWord(Short.Parse(txtRdAddr.Text, Globalization.NumberStyles.HexNumber)).ToString("X4")
                    Next i
                End If
            Next
        Catch excep As Exception
            Call ExceptionHandler("btnRead", excep, ErrModID)
        Finally
            ' These run on both success and failure, so the button is re-enabled and the wait
            ' cursor cleared either way.
            btnRead.Enabled = True
            Cursor.Current = Cursors.Default 'Return to default cursor
        End Try
    End Sub
    Private Sub btnRead2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnRead2.Click
        Dim hsaout2 As Short
        ' CBool maps any non-zero Input2 to True, CShort(True) is -1, and negating that gives 1,
        ' so the label shows only 1 or 0.
        hsaout2 = CShort(CBool(CurHdw.Input2))
        lblInp2.Text = CStr(-hsaout2)
    End Sub

    Private Sub btnVoiceCoilSense_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnVoiceCoilSense.Click
        Dim short59 As Short
        ' Applies a fixed configuration in this order: AC frequency without the delay, DC
        ' amplitude, measurement mode 8 with the delay, drive mux 4, sense mux 5. The constants
        ' bypass the combo boxes, so those boxes do not show the new settings.
        Call Dut.SetPtPtDrvACWithDelayChoice(CSng(myCDbl(txtPtPtFreq.Text)), False)
        Call Dut.SetPtPtDrvDC(CSng(myCDbl(txtPtPtAmp.Text)))
        short59 = 8
        Call Dut.SetPtPtMeasModeWithDelayChoice(short59, True)
        short59 = 4
        Call Dut.SetPtPtDrvMux(short59)
        short59 = 5
        Call Dut.SetPtPtSnsMux(short59)
    End Sub

    Private Sub btnWrite_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnWrite.Click
        Dim short1 As Short, scount() As Short

        Try
            btnWrite.Enabled = False
            Cursor.Current = Cursors.WaitCursor 'Show the wait cursor
            ' ReDim zero-fills the array and nothing writes to it here, so the block path sends
            ' zeros; a count of 4 gives indices 0–4.
            ReDim scount(myCDbl(txtWrRdCount.Text))
            For short1 = 0 To myCDbl(txtLoops.Text) - 1
                ' When checked, the block goes to txtWrAddr; otherwise the single hex word in
                ' txtVal is written once per loop.
                If chkFast.Checked Then
                    Call CurHdw.SetRegBlock(Short.Parse(txtWrAddr.Text, Globalization.NumberStyles.HexNumber), scount, 1)
                Else 'Long Write
                    Call CurHdw.SetRegWord(Short.Parse(txtWrAddr.Text, Globalization.NumberStyles.HexNumber), Short.Parse(txtVal.Text, Globalization.NumberStyles.HexNumber))
                End If
            Next

        Catch excep As Exception
            Call ExceptionHandler("btnWrite", excep, ErrModID)
        Finally
            btnWrite.Enabled = True
            Cursor.Current = Cursors.Default 'Return to default cursor
        End Try
    End Sub

    Private Sub btnWrRd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnWrRd.Click
        Dim longtemp As Integer, trash(), scount() As Short

        Try
            btnWrRd.Enabled = False
            Cursor.Current = Cursors.WaitCursor

            ' Both buffers are sized from txtWrRdCount; scount is written out, and trash receives
            ' the read-back, which is not shown.
            ReDim scount(myCDbl(txtWrRdCount.Text))
            ReDim trash(myCDbl(txtWrRdCount.Text))

            For longtemp = 0 To myCDbl(txtLoops.Text) - 1
                ' A CheckState used as a condition is true for every state except Unchecked.
                If (chkFast.CheckState) Then
                    Call CurHdw.SetRegBlock(Short.Parse(txtWrAddr.Text, Globalization.NumberStyles.HexNumber), scount, 1)
                    Call CurHdw.GetRegBlock(Short.Parse(txtRdAddr.Text, Globalization.NumberStyles.HexNumber), trash, 1)
                Else 'long i/o
                    ' Each pass writes and then reads back, so lblRead ends with the last read of
                    ' txtRdAddr, which can differ from the address written.
                    Call CurHdw.SetRegWord(Short.Parse(txtWrAddr.Text, Globalization.NumberStyles.HexNumber), Short.Parse(txtVal.Text, Globalization.NumberStyles.HexNumber))
                    lblRead.Text = CurHdw.GetRegWord(Short.Parse(txtRdAddr.Text, Globalization.NumberStyles.HexNumber)).ToString("X4")
                End If
            Next

        Catch excep As Exception
            Call ExceptionHandler("btnWrRd", excep, ErrModID)
        End Try

        ' These follow the Try block rather than a Finally, so they run after a caught exception
        ' as long as ExceptionHandler returns.
        btnWrRd.Enabled = True
        Cursor.Current = Cursors.Default
    End Sub
    Private Sub chkDisableDriftComp_checkedchanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkDisableDriftComp.CheckedChanged
        ' Bit 3 (&H8) of DiagnosticVector follows the box. Subtraction binds tighter than And, so
        ' &HFFFFS - 8 is -1 - 8 = -9, which is &HFFF7, and the And clears only bit 3.
        If CInt(chkDisableDriftComp.CheckState) Then
            CurHdw.DiagnosticVector = CurHdw.DiagnosticVector Or 8
        Else
            CurHdw.DiagnosticVector = CurHdw.DiagnosticVector And &HFFFFS - 8
        End If
    End Sub

    Private Sub chkIntTransfer_checkedchanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkIntTransfer.CheckedChanged
        ' Same scheme for bit 0: &HFFFFS - 1 is -2, which is &HFFFE.
        If CInt(chkIntTransfer.CheckState) Then
            CurHdw.DiagnosticVector = CurHdw.DiagnosticVector Or 1
        Else
            CurHdw.DiagnosticVector = CurHdw.DiagnosticVector And &HFFFFS - 1
        End If
    End Sub
    Private Sub chkSetVCResMeas_checkedchanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSetVCResMeas.CheckedChanged
        ' Only the checked state acts; unchecking leaves the hardware as it was set.
        If (chkSetVCResMeas.CheckState) Then
            ' The DC drive is the amplitude text times 400 (0.01 gives 4), followed by measurement
            ' mode 2 with the delay and the same drive 4 / sense 5 muxes used in
            ' btnVoiceCoilSense_Click.
            Call Dut.SetPtPtDrvDC(CSng(myCDbl(txtPtPtAmp.Text) * 400))
            Call Dut.SetPtPtMeasModeWithDelayChoice(2, True)
            Call Dut.SetPtPtDrvMux(4)
            Call Dut.SetPtPtSnsMux(5)

            '** Adj Reference Circuit - Get 2001 sense circuut reference voltage
            CurHdw.SetRegBits(192, &HF000S, &HC000S) 'Select VBMux (BRD_VB_SELECT), enable mux
        End If

    End Sub
    Private Sub cmbADCSource_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbADCSource.SelectedIndexChanged
        ' Skips until both scope combos have a selection. frmDiag2001_Load sets both to index 0
        ' before cmbADCSource, so the default source is applied on load.
        If (cmbScope1.SelectedIndex = -1) Or (cmbScope2.SelectedIndex = -1) Then Exit Sub

        ' Unlike btnMeasADC_Click, this only routes the source and takes no reading.
        CurHdw.ADCSource = CShort(cmbADCSource.SelectedIndex)
        Select Case cmbADCSource.SelectedIndex
            Case 0
                CurHdw.ScopePoint1 = cmbScope1.SelectedItem.Value
            Case 1
                CurHdw.ScopePoint2 = cmbScope2.SelectedItem.Value
            Case 2
                CurHdw.VoltSenseMux() = cmbVoltSense.SelectedIndex
            Case 3
                CurHdw.CurrentSenseMux() = cmbCurrentSense.SelectedIndex
        End Select
    End Sub

    Private Sub cmbCurrentSense_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbCurrentSense.SelectedIndexChanged
        ' The mux number is the list index; 0 selects "+V1 Sense".
        CurHdw.CurrentSenseMux() = cmbCurrentSense.SelectedIndex
    End Sub
    Private Sub cmbScope1_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbScope1.SelectedIndexChanged
        ' The -1 check skips the event raised when the list is cleared, when there is no
        ' SelectedItem to read.
        If cmbScope1.SelectedIndex <> -1 Then
            CurHdw.ScopePoint1 = cmbScope1.SelectedItem.Value
        End If
    End Sub

    Private Sub cmbScope2_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbScope2.SelectedIndexChanged
        If cmbScope2.SelectedIndex <> -1 Then
            CurHdw.ScopePoint2 = cmbScope2.SelectedItem.Value
        End If
    End Sub

    Private Sub cmbScope3_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbScope3.SelectedIndexChanged
        If cmbScope3.SelectedIndex <> -1 Then
            ' Unlike the other scope lists, this sends the item index rather than a stored code,
            ' and it goes to MainBrd instead of CurHdw.
            MainBrd.ScopePoint3 = CShort(cmbScope3.SelectedIndex)
        End If
    End Sub

    Private Sub cmbVoltSense_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbVoltSense.SelectedIndexChanged
        CurHdw.VoltSenseMux() = cmbVoltSense.SelectedIndex
    End Sub
    Private Sub cmdSelectPeripheral_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSelectPeripheral.Click
        Dim speriph As Short
        ' The text goes through myCDbl and is then narrowed with CShort, so a value outside the
        ' Short range throws.
        speriph = CShort(myCDbl(txtSelectPeriph.Text))

        Call CurHdw.SelectSPIperipheral(speriph)

    End Sub
    Private Sub cmdSerialwrite_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSerialWrite.Click
        Dim times As Integer, i As Short, j As Short, shcmd As Short, reg17 As Short '1/14/01  changed to shcmd to short
        Dim ser() As Short = Nothing
        Try
            Dim ser1() As Short
            ' ser1 holds one entry per bit, with its length taken from txtLength.
            ReDim ser1(myCDbl(txtLength.Text) - 1)

            ' The value is parsed as hex into a Short and widened to Integer; "B" gives 11.
            times = Short.Parse(txtSerialWrite.Text, Globalization.NumberStyles.HexNumber) 'converts string to integer

            'Turns the integer into a series of  binary (1 or 0) 
            j = UBound(ser1) 'j is given the highest index value in array ser
            ' Bits are filled from the last index down, least significant first, so ser1(0) ends
            ' up as the most significant bit: length 4 and "B" (1011) give {1, 0, 1, 1}.
            For i = 0 To UBound(ser1) 'i ranges from 0 to the highest index
                'value of array ser
                ser1(j) = CShort(times And 1)
                times = times >> 1
                j = j - 1
            Next

            ' Disable CLK (required by diag software)
            reg17 = CurHdw.GetRegWord(160)
            ' Register 160 is read first so it can be restored at the end. The first word queued
            ' into ser is that value with &H80 set, ahead of the data bits.
            Call CurHdw.SerialAddWord(shcmd, reg17 Or &H80S, ser, True) ' force disable  X80 = set bitmask for bit 8 (CLK disabled)

            ' Appends the data bits after that first word, building one sequence for a single
            ' block write to register 160.
            Call CurHdw.SerialAddBlock(shcmd, ser1, ser)

            Call CurHdw.SetRegBlock(160, ser, 0.1F)

            ' Restoring the saved word is the last step, so the &H80 state holds for the whole
            ' transfer.
            CurHdw.SetRegWord(160, reg17)  ' reset bit 8 (CLK disabled)

        Catch excep As Exception
            Call ExceptionHandler("SerialWrite", excep, ErrModID)
        End Try
    End Sub
    Private Sub cmdSerialread_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSerialRead.Click
        Dim j As Short, i As Short, k As Short, serreadstr As String = "", reg17 As Short, tempser As Short 'reg17 saves original value of reg
        Try
            Dim ser() As Short
            ' One entry per bit, sized from txtLength.
            ReDim ser(myCDbl(txtLength.Text) - 1)

            ' Saved before the read and written back after the result string is built.
            reg17 = CurHdw.GetRegWord(160) ' SERCONF

            CurHdw.SerialRead(ser)

            k = UBound(ser)
            ' This conversion is necessary because the bit values read from the peripheral
            ' device, stored in array Ser, are updated after the read at the highest index value
            ' number of ser (such as ser(10)) to the lowest (such as ser(0)), and so serreadstr
            ' needs to be converted for proper analysis, which takes place after the read.
            j = 0
            ' Bits are taken from the highest index down, four at a time, and each group becomes
            ' one hex digit. With length 6 and ser(5) to ser(0) = 1,0,1,1,1,0, the first four give
            ' B and the last two give 2, so the text is "B2".
            For i = 0 To UBound(ser)
                ' Any non-zero entry counts as 1. tempser starts at 0 as a declared Short and is
                ' reset after each digit.
                tempser = CInt(tempser) * 2 Or IIf(ser(k), 1, 0)
                k = k - 1
                If j = 3 Then
                    serreadstr = serreadstr & tempser.ToString("X")
                    j = 0
                    tempser = 0
                Else
                    j = j + 1
                End If
            Next

            ' A final group of fewer than four bits is shown as its own value, not padded out to a
            ' full nibble.
            If j > 0 Then
                serreadstr = serreadstr & tempser.ToString("X")
            End If

            txtSerialRead.Text = serreadstr

            CurHdw.SetRegWord(160, reg17)  ' reset bit 8 (CLK disabled)

        Catch excep As Exception
            Call ExceptionHandler("serialread", excep, ErrModID)
        End Try

    End Sub
    Private Sub cmdReinit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReinit.Click
        cmdReinit.Enabled = False
        Cursor.Current = Cursors.WaitCursor

        Try
            ' Sensors are turned off and everything is suspended before reinitializing; the
            ' Finally turns sensors back on even if Initialize3 throws.
            CurHdw.SensorsEnabled = False
            CurHdw.SuspendAll = -1

            CurHdw.SuspendNotify()
            CurHdw.Initialize3("", New Application)
            CurHdw.SuspendNotify()

        Catch Excep As Exception
            Call ExceptionHandler("cmdReinit", Excep, ErrModID)
        Finally
            Cursor.Current = Cursors.Default
            cmdReinit.Enabled = True
            CurHdw.SensorsEnabled = True
        End Try

    End Sub
    Private Sub frmDiag2001_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            'Reading
            grdHSAWriteReg.AutoGenerateColumns = False
            DoubleBufferedDGV(grdHSAWriteReg, True)
            'set default top left of diag window
            Me.Location = New System.Drawing.Point(0, 0)
            ' The window fills the client area reported by gModMain, anchored at the top left.
            Me.Width = modMain.gModMain.ClientWidth
            Me.Height = modMain.gModMain.ClientHeight
            ' initialize serial  fields
            cmbClock.SelectedIndex = 0


            ' Set here as well as in chkReadADC_CheckedChanged, because the Closing handler clears
            ' it and the background loop runs only while it is True.
            formOpen = True
            ' Each StrValue pairs the displayed text with the integer code sent to ScopePoint1;
            ' the code is given as text and converted in StrValue.New.
            cmbScope1.Items.Clear()
            With cmbScope1.Items
                .Add(New StrValue("MR1 Bias CRNT SNS", CStr(512)))
                .Add(New StrValue("MR1 Lo Gain", CStr(513)))
                .Add(New StrValue("MR1 Hi Gain", CStr(514)))
                .Add(New StrValue("ANLG_SPARE2", CStr(515)))
                .Add(New StrValue("PG_OUT", CStr(516)))
                .Add(New StrValue("MR1 Sense FLT", CStr(517)))
                .Add(New StrValue("REF +5V", CStr(518)))
                .Add(New StrValue("GND", CStr(519)))
                .Add(New StrValue("MR1 Lo Curr", CStr(576)))
                .Add(New StrValue("BUFF HALL 1", CStr(577)))

            End With

            ' Setting the index raises cmbScope1_Change, so loading the form already writes
            ' ScopePoint1 = 512 to the hardware; the other lists below behave the same way.
            cmbScope1.SelectedIndex = 0

            'set up voltage sense mux

            cmbVoltSense.Items.Clear()
            With cmbVoltSense.Items
                .Add("+V1")
                .Add("+V2")
                .Add("+V3")
                .Add("-V1")
                .Add("Temp")
                .Add("VC Voltage")
                .Add("RDx")
                .Add("RDy")
            End With

            cmbVoltSense.SelectedIndex = 0

            With cmbScope2.Items
                .Clear()
                ' The list depends on the board. Both variants share codes 1024–1072 and
                ' 1152–1160, but the newer board adds 1168 and 1176 and names 1080 ANLG_SPARE1
                ' instead of GND.
                If MainBrd.IsNewMotherBoard() Then
                    .Add(New StrValue("MR2 Bias CRNT SNS", CStr(1024)))
                    .Add(New StrValue("MR2 Lo Gain", CStr(1032)))
                    .Add(New StrValue("MR2 Hi Gain", CStr(1040)))
                    .Add(New StrValue("Offset1", CStr(1048)))
                    .Add(New StrValue("Offset2", CStr(1056)))
                    .Add(New StrValue("MR2 SNS FLT", CStr(1064)))
                    .Add(New StrValue("REF +5V", CStr(1072)))
                    .Add(New StrValue("ANLG_SPARE1", CStr(1080)))
                    .Add(New StrValue("MR2 Lo Curr", CStr(1152)))
                    .Add(New StrValue("BUFF HALL 2", CStr(1160)))
                    .Add(New StrValue("ANLG_SPARE3", CStr(1168)))
                    .Add(New StrValue("GND", CStr(1176)))
                Else
                    .Add(New StrValue("MR2 Bias", CStr(1024)))
                    .Add(New StrValue("MR2 Lo Gain", CStr(1032)))
                    .Add(New StrValue("MR2 Hi Gain", CStr(1040)))
                    .Add(New StrValue("Offset1", CStr(1048)))
                    .Add(New StrValue("Offset2", CStr(1056)))
                    .Add(New StrValue("MR2 Sense", CStr(1064)))
                    .Add(New StrValue("+5V", CStr(1072)))

                    .Add(New StrValue("GND", CStr(1080)))
                    .Add(New StrValue("MR2 Lo Curr", CStr(1152)))
                    .Add(New StrValue("BUFF HALL 2", CStr(1160)))
                End If
            End With

            cmbScope2.SelectedIndex = 0

            ' The items are plain strings; cmbScope3_Change sends their index.
            With cmbScope3.Items
                .Clear()
                .Add("R/W")
                .Add("SYNTH BIAS CNTR")
                .Add("SYNTH PG1")
                .Add("NC")
                .Add("SYNTH SPARE")
                .Add("GNDIFSIGNAL")
                .Add("ACK2")
                .Add("GND")
            End With

            cmbScope3.SelectedIndex = 0

            With cmbCurrentSense.Items
                .Clear()

                .Add("+V1 Sense")
                .Add("+V2 Sense")
                .Add("+V3 Sense")
                .Add("-V1 Sense")
                .Add("Reserved 1")
                .Add("Reserved 2")
                .Add("Reserved 3")
                .Add("Reserved 4")
            End With

            cmbCurrentSense.SelectedIndex = 0

            ' The list order is the ADCSource number used by btnMeasADC_Click and
            ' cmbADCSource_Change: 0 Scope 1, 1 Scope 2, 2 DUT, 3 PtPt.
            With cmbADCSource.Items
                .Clear()
                .Add("Scope 1 (VA1)")
                .Add("Scope 2 (VA2)")
                .Add("DUT (VB1)")
                .Add("PtPt (VB2)")
            End With

            ' Set last so that cmbADCSource_Change finds both scope lists already selected.
            cmbADCSource.SelectedIndex = 0

            ' Rows are added in bit order, RW as bit 0 through RDAT15 as bit 15; reordering them
            ' changes which bit each row sets.
            HSACtlReg.Columns.Add("Name")
            HSACtlReg.Columns.Add("Value")
            With HSACtlReg.Rows
                .Add(New Object() {"RW", False})
                .Add(New Object() {"SDATA", False})
                .Add(New Object() {"SCLK", False})
                .Add(New Object() {"SDEN", False})
                .Add(New Object() {"HS2", False})
                .Add(New Object() {"BE", False})
                .Add(New Object() {"HS3", False})
                .Add(New Object() {"HSAWRENA", False})
                .Add(New Object() {"HS1", False})
                .Add(New Object() {"HS0", False})
                .Add(New Object() {"EE0", False})
                .Add(New Object() {"RDAT11", False})
                .Add(New Object() {"EE1", False})
                .Add(New Object() {"EE2", False})
                .Add(New Object() {"RDAT14", False})
                .Add(New Object() {"RDAT15", False})
            End With
            grdHSAWriteReg.DataSource = HSACtlReg

            ucUIFeatures.Initialize(GetType(clsUnivInterf.FeatureBits).GetEnumNames, 0, UnivInterf.UNIVEE, 8)

            'Discretes
            chkIntTransfer.CheckState = CType(CurHdw.DiagnosticVector And 1, CheckState)
            ' (DiagnosticVector And 8) / 8 gives 1 when bit 3 is set and 0 otherwise. The boxes
            ' start from the current vector, so any change handler this raises writes back the
            ' same bits.
            chkDisableDriftComp.CheckState = CShort(CurHdw.DiagnosticVector And 8) / 8
            ' Setting CheckState does not raise Click, so chkCapAnalyzerCE_Click does not write
            ' the value back during load.
            chkCapAnalyzerCE.CheckState = CType(IIf(UnivInterf.CapAnalyzerCE, 1, 0), CheckState)
        Catch excep As Exception
            Call ExceptionHandler("From_Load", excep, ErrModID)
        End Try

    End Sub

    Private Sub frmDiag2001_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Clears gModMain.CurTestNet if it points to this form, before deciding whether to close.
        If gModMain.CurTestNet Is Me Then gModMain.CurTestNet = Nothing
        ' A user close only hides the form and cancels the close, keeping its state for the next
        ' show; other close reasons let it close.
        If eventArgs.CloseReason = CloseReason.UserClosing Then
            Me.Hide()
            eventArgs.Cancel = True
        End If
    End Sub

    Private Sub txtMinusV1_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMinusV1.LostFocus
        ' Values apply when focus leaves the box, not on each keystroke. Regulator index 4 is -V1,
        ' while +V1 to +V3 use 1 to 3.
        CurHdw.SetVoltReg(4, CSng(myCDbl(txtMinusV1.Text)))
    End Sub

    Private Sub txtOffsDac1_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOffsDac1.LostFocus
        ' Offset DAC 0 here and 1 in txtOffsDac2_LostFocus.
        CurHdw.SetOffset(0, CSng(myCDbl(txtOffsDac1.Text)))
    End Sub

    Private Sub txtOffsDac2_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOffsDac2.LostFocus
        CurHdw.SetOffset(1, CSng(myCDbl(txtOffsDac2.Text)))
    End Sub

    Private Sub txtPlusV1_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPlusV1.LostFocus
        CurHdw.SetVoltReg(1, CSng(myCDbl(txtPlusV1.Text)))
    End Sub

    Private Sub txtPlusV2_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPlusV2.LostFocus
        CurHdw.SetVoltReg(2, CSng(myCDbl(txtPlusV2.Text)))
    End Sub

    Private Sub txtPlusV3_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPlusV3.LostFocus
        CurHdw.SetVoltReg(3, CSng(myCDbl(txtPlusV3.Text)))
    End Sub

    Private Sub txtPtPtAmp_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPtPtAmp.LostFocus
        Call Dut.SetPtPtDrvDC(CSng(myCDbl(txtPtPtAmp.Text)))
    End Sub

    Private Sub txtPtPtFreq_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPtPtFreq.LostFocus
        ' Here the delay flag is True, unlike the False used in btnVoiceCoilSense_Click.
        Call Dut.SetPtPtDrvACWithDelayChoice(CSng(myCDbl(txtPtPtFreq.Text)), True)
    End Sub

    Private Sub chkCapAnalyzerCE_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCapAnalyzerCE.Click
        ' Handles Click rather than CheckedChanged, so only user clicks change
        ' UnivInterf.CapAnalyzerCE.
        UnivInterf.CapAnalyzerCE = CBool(chkCapAnalyzerCE.CheckState)
    End Sub

    Private Sub grdHSAWriteReg_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdHSAWriteReg.CurrentCellDirtyStateChanged
        ' Committing at once lets a checkbox toggle reach the register without the user leaving
        ' the cell.
        If grdHSAWriteReg.IsCurrentCellDirty Then

            ' This fires the cell value changed handler below
            grdHSAWriteReg.CommitEdit(DataGridViewDataErrorContexts.Commit)

        End If
    End Sub

    Public Sub grdHSAWriteReg_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdHSAWriteReg.CellValueChanged
        Dim gridHSA As DataGridView = CType(sender, DataGridView)
        Dim mask As Short

        If CurHdw Is Nothing Then Exit Sub
        If gridHSA.CurrentCell Is Nothing Then Exit Sub

        ' Only the Value column writes; the row index picks the bit of register 160.
        If e.ColumnIndex = 1 Then ' Value column
            ' 1 << row is an Integer. Going through its bytes keeps the low 16 bits without an
            ' overflow check, so row 15 gives &H8000 (-32768) where CShort would throw, and row 4
            ' (HS2) gives &H10.
            mask = System.BitConverter.ToInt16(System.BitConverter.GetBytes(1 << e.RowIndex), 0)
            ' A null or False cell clears the bit; any value CBool reads as True sets it.
            If IsDBNull(gridHSA.CurrentCell.Value) OrElse Not CBool(gridHSA.CurrentCell.Value) Then
                CurHdw.SetRegBits(160, mask, 0)
            Else
                CurHdw.SetRegBits(160, mask, mask)
            End If
        End If

    End Sub
    Private Sub cmdDriveMagnet_CheckedChanged(sender As Object, e As System.EventArgs) Handles cmdDriveMagnet.CheckedChanged
        Dim savecapt As String = cmdDriveMagnet.Text
        Dim savestate As Boolean = CurHdw.SensorsEnabled
        Dim dt As CStopWatchMM
        Dim fielddac, mdead, resistance, targetresistance, m, temp As Single, DriveV As Single
        ' Unchecking, including the Checked = False in the Finally below, re-enters this handler
        ' and stops here.
        If Not cmdDriveMagnet.Checked Then Exit Sub
        Try
            dt = New CStopWatchMM

            fielddac = Single.Parse(txtFieldDacVolt.Text)
            ' These Exit Sub paths still run the Finally, which zeroes the field DAC and restores
            ' the button.
            If Not Quasi.Start Then
                gUserMsgBox("click START first", MsgBoxStyle.OkOnly, "Quasi 97", 0)
                Exit Sub
            End If

            DriveV = Single.Parse(txtDriveV.Text)
            ' With a zero DriveV, the below-target step would apply no voltage.
            If DriveV = 0 Then
                gUserMsgBox("Set Field DAC V first to non-zero value", MsgBoxStyle.OkOnly, "Quasi 97", 0)
                Exit Sub
            End If

            gUserMsgBox("The test will use FIELDDAC V (" & fielddac.ToString("F2") & ") to excercise the magnet. Click Abort test to stop", MsgBoxStyle.OkOnly, "Quasi 97", 0)
            Quasi.AbortTest = False
            ' Sensors are disabled for the loop and restored from savestate in the Finally.
            CurHdw.SensorsEnabled = False
            Call MainBrd.SelectADCMux1(577)
            cmdDriveMagnet.Enabled = False
            m = 0.00393
            ' mdead is the main-board field HMAGRES. The temperature formula gives 20 when the
            ' resistance equals it, and 0 is replaced by 1 so the division cannot fail.
            mdead = MainBrd.MainEE.EEGetField(clsMainBoard.EEMAINFLDS.HMAGRES)
            If mdead = 0 Then mdead = 1
            If PatGen.Present Then PatGen.EnablePGOut = True
            ' Runs on the UI thread until Quasi.AbortTest turns True. DoEvents at the end of each
            ' pass lets the abort click and the caption update get through.
            While Not Quasi.AbortTest

                ' The target is reread on every pass, so it can be changed while the loop runs.
                targetresistance = Single.Parse(txtTargetRes.Text)
                CurHdw.SetFieldDacV(fielddac)
                CStopWatchMM.ControlledSleep(100, True)
                ' Resistance is the ADC reading divided by PowerSupply.MagnetVGain and then by the
                ' applied field DAC voltage.
                resistance = CurHdw.HReadADC(-1, 500, 100) / PowerSupply.MagnetVGain / fielddac

                ' Below target the drive voltage is applied, otherwise the plain field DAC
                ' voltage, until the next pass.
                If resistance < targetresistance Then
                    temp = DriveV
                Else
                    temp = fielddac
                End If
                CurHdw.SetFieldDacV(temp)
                ' Temperature is (R / mdead - 1) / m + 20; with mdead 10 and R 10.393, (1.0393 -
                ' 1) / 0.00393 + 20 = 30.
                cmdDriveMagnet.Text = "Time: " & dt.Elapsed.TotalSeconds.ToString("F0") &
                    "(s) V: " & temp.ToString("F2") & vbCrLf & "Res:" & resistance.ToString("F2") &
                    " T(C):" & ((resistance / mdead - 1) / m + 20).ToString("F0")
                CStopWatchMM.ControlledSleep(1000, True)
                ' The sign flips on each pass, so successive drive steps alternate polarity.
                DriveV = -DriveV
                System.Windows.Forms.Application.DoEvents()
            End While
        Catch Excep As Exception
            Call ExceptionHandler("DriveMagnet", Excep, ErrModID)
        Finally
            ' Runs on every exit, including aborts and errors, so the magnet is left at 0 V and
            ' the pattern output is turned off.
            CurHdw.SetFieldDacV(0)
            If PatGen.Present Then
                PatGen.EnablePGOut = False
            End If
            cmdDriveMagnet.Enabled = True
            cmdDriveMagnet.Checked = False
            cmdDriveMagnet.Text = savecapt
            CurHdw.SensorsEnabled = savestate
        End Try

    End Sub

    Private Sub cmdGetQPSStatus_Click(sender As Object, e As System.EventArgs) Handles cmdGetQPSStatus.Click
        If PowerSupply.Present Then
            ' The status word is shown in hex after the "0x" prefix.
            SetStatusMessage("QPS STATUS = 0x" & PowerSupply.GetPSStatus.ToString("X"))
        Else
            SetStatusMessage("QPS was not detected during INIT")
        End If
    End Sub

    Private Sub btnPinGND_Click(sender As System.Object, e As System.EventArgs) Handles btnPinGND.Click
        Dim pinres As Double = 0, stateChanged As Boolean = False
        ' This is -1 when nothing is selected, which the check below catches.
        Dim snsmux As Short = CShort(CMBsENSEMux.SelectedIndex)

        If snsmux < 0 Then
            MsgBox("Select sense Mux first")
            Exit Sub
        End If

        ' PtPt mode is switched on only if it was off, and switched back off afterwards, so an
        ' existing PtPt setting is kept.
        If Dut.PtPtMode = False Then
            Dut.PtPtMode = True
            stateChanged = True
        End If
        ' pinres starts at 0, is passed to the call, and is then shown to one decimal.
        Dut.HReadPinToGndSigned(snsmux, 0, pinres)
        txtPinGNDResult.Text = pinres.ToString("F1")
        If stateChanged = True Then Dut.PtPtMode = False
    End Sub

    Private Sub btnPintoPin_Click(sender As System.Object, e As System.EventArgs) Handles btnPintoPin.Click
        Dim pinres As Double = 0, stateChanged As Boolean = False
        Dim drvmux As Short = CShort(cmbDriveMux.SelectedIndex)
        Dim snsmux As Short = CShort(CMBsENSEMux.SelectedIndex)

        ' Or evaluates both sides; if either mux is unset, the measurement does not run.
        If drvmux < 0 Or snsmux < 0 Then
            MsgBox("Select Drive and Sense Mux first")
            Exit Sub
        End If

        If Dut.PtPtMode = False Then
            Dut.PtPtMode = True
            stateChanged = True
        End If
        ' Uses the same temporary PtPt switch as btnPinGND_Click, and the result goes to the same
        ' txtPinGNDResult.
        pinres = Dut.HReadPinToPinResSigned(drvmux, snsmux)
        txtPinGNDResult.Text = pinres.ToString("F1")
        If stateChanged = True Then Dut.PtPtMode = False
    End Sub

    Private Sub btnSwap_Click(sender As System.Object, e As System.EventArgs) Handles btnSwap.Click
        VariableSwap(cmbDriveMux.SelectedIndex, CMBsENSEMux.SelectedIndex)
    End Sub

    Private Sub btnPtPtCal_Click(sender As System.Object, e As System.EventArgs) Handles btnPtPtCal.Click
        ' Calibration runs first and then the resulting PtPtMuxSnsRes is shown;
        ' btnGetPtPtCal_Click shows the value without recalibrating.
        Dut.AutoCalPtPt()
        txtPinGNDResult.Text = CStr(Dut.PtPtMuxSnsRes)

    End Sub

    Private Sub btnGetPtPtCal_Click(sender As System.Object, e As System.EventArgs) Handles btnGetPtPtCal.Click
        txtPinGNDResult.Text = CStr(Dut.PtPtMuxSnsRes)
    End Sub

    ''' <summary>
    ''' Created when the field is initialized but not started; chkReadADC_CheckedChanged starts it
    ''' and replaces it once it has stopped.
    ''' </summary>
    Private th As New Thread(AddressOf contreadadc)
    ''' <summary>
    ''' Auto-reset, so each Set releases one WaitOne and lets a paused loop resume once.
    ''' </summary>
    Private wh As New AutoResetEvent(False)
    ''' <summary>
    ''' Loop condition for contreadadc; set True on load and on each toggle, and cleared on Closing.
    ''' </summary>
    Private formOpen As Boolean = False
    ''' <summary>
    ''' Written on the UI thread and read by contreadadc; while it is False, the loop blocks on wh
    ''' before its next reading.
    ''' </summary>
    Private contRDADCflag As Boolean = False
    Private Sub chkReadADC_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkReadADC.CheckedChanged
        ' The thread starts on the first toggle, and again after it has stopped. As a background
        ' thread, it does not keep the process alive.
        formOpen = True
        ' Tests the Stopped bit, because ThreadState is a set of flags and a background thread
        ' also carries Background.
        If (th.ThreadState And ThreadState.Stopped) = ThreadState.Stopped Then th = New Thread(AddressOf contreadadc)
        If th.ThreadState = ThreadState.Unstarted Then
            th.Name = "contReadADC"
            th.IsBackground = True
            th.Start()
        End If
        ' The flag is set before wh.Set so the released thread sees it. Unchecking only clears the
        ' flag, and the loop posts at most the reading already in progress before it blocks.
        contRDADCflag = chkReadADC.Checked
        If contRDADCflag Then
            wh.Set()
        End If

    End Sub

    Private Sub contreadadc()
        Dim v As Single
        While formOpen
            ' Waits only at the top of a pass, so a reading that has already started still
            ' completes and is posted.
            If Not contRDADCflag Then
                wh.WaitOne()
            End If
            ' The second argument is 100 instead of the 500 used in btnMeasADC_Click. CShort(True)
            ' is -1, so even sources read channel -1 and odd sources read 0.
            v = CurHdw.HReadADC(CShort(ADCCHan), 100, 100)
            Try
                ' BeginInvoke posts the update to the UI thread without waiting. Once the form's
                ' handle is gone it throws InvalidOperationException, and the loop ends.
                Me.BeginInvoke(New Action(Of Single)(AddressOf updateadc), v)
            Catch ex As InvalidOperationException
                Exit While
            End Try
        End While
    End Sub

    ''' <summary>
    ''' Runs on the UI thread through BeginInvoke and shows four decimals.
    ''' </summary>
    Private Sub updateadc(v As Single)
        lblMeasADC.Text = v.ToString("F4")
    End Sub

    Private Sub frmDiag2001_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Clearing formOpen ends the contreadadc loop after its current pass. Toggling chkReadADC
        ' sets it again and starts a new thread if the old one has stopped.
        formOpen = False
    End Sub

#Enable Warning BC42104 ' Variable '<Invalid>1' is used before it has been assigned a value. A null reference exception could result at runtime.

    ''' <summary>
    ''' Combo item that displays UsrStr through ToString and carries an integer code in Value for
    ''' scope routing.
    ''' </summary>
    Private Class StrValue
        Property UsrStr As String
        Property Value As Integer
        Sub New(str As String, Val As String)
            UsrStr = str
            ' Uses CInt on the text, so the load code's CStr(512) comes back as 512.
            Value = CInt(Val)
        End Sub
        Public Overrides Function ToString() As String
            Return UsrStr
        End Function
    End Class


End Class

' Diagnostic window for a capacitance and resistance meter reached through the clsHardware object
' in DeviceObj, which the caller must assign before the form loads or any button is used. Measure
' starts a conversion, waits for it to finish, reads back five channels and decodes them into hex
' and scaled values. The calibration and zeroing buttons run routines on DeviceObj and then
' redisplay the coefficients it holds. The gain and offset text boxes write back into DeviceObj
' when focus leaves them, and cmdMeasure uses those values directly. The rMenu event handlers turn
' register-browser requests into serial reads and writes on the same device.
Option Strict Off
Option Explicit On

Imports System.Diagnostics

Imports DorsaRen

Friend Class frmDiagnostics
    Inherits System.Windows.Forms.Form

	''' <summary>
	''' Prefix passed to ExceptionHandler so logged errors name this form.
	''' </summary>
	Const errModID As String = "frmDiagnostics: "

	Public UserName As Integer
    Public Setup As Short
    Public testID As String
    Public RefreshLogHeader As Boolean

    ''' <summary>
    ''' Control arrays filled by PostInit; until it runs they are Nothing, and any handler that
    ''' indexes them throws a NullReferenceException.
    ''' </summary>
    Dim lblCapChan() As System.Windows.Forms.Label
    Dim txtCableOffs() As System.Windows.Forms.TextBox
    Dim txtCapDec() As System.Windows.Forms.TextBox
    Dim txtCapHex() As System.Windows.Forms.TextBox
    Dim txtCapOffset() As System.Windows.Forms.TextBox
    Dim txtRDec() As System.Windows.Forms.TextBox
    Dim txtRHex() As System.Windows.Forms.TextBox

    'Access to the hardware Layer
    Public DeviceObj As clsHardware

    Private Sub cmdCalibrateCap_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCalibrateCap.Click
        If MsgBox("Please remove device under test and then click ok.", MsgBoxStyle.OkCancel) <> MsgBoxResult.Ok Then Exit Sub
        cmdCalibrateCap.Enabled = False
        DeviceObj.CalibrateCap()
        ' The displayed gain and global offset are read back after calibration, so the boxes
        ' reflect what CalibrateCap stored.
        txtCCoef.Text = DeviceObj.CapGain
        txtCOffs.Text = DeviceObj.CapOffset(4)
        cmdCalibrateCap.Enabled = True
        If MsgBox("Do you wish to save to EEPROM.", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            ' Saving to EEPROM is optional; answering No leaves the new calibration only in the
            ' object.
            DeviceObj.EEMain.EESend(False)
        End If
    End Sub

    Private Sub cmdMeasure_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMeasure.Click
        Dim TmpStr As String
        Dim CapAr() As Byte
        Dim SerArray(0) As Byte
        Dim i, j As Short
        Dim m As Single
        Dim Cap, Res As Single
        Dim capFract As Integer
        Dim capInt As Integer
        Dim resInt As Integer
        Dim ResOffs As Single
        Dim SWTmr As New Stopwatch
        Try
            cmdMeasure.Enabled = False
            ' Writing 1 to register &H46 starts the conversion, and bit 0 of the status byte stays
            ' set while it runs.
            SerArray(0) = 1
            DeviceObj.SerialWrite(&H46S, SerArray)
            SWTmr.Reset()
            SWTmr.Start()
            ReDim CapAr(0)
            Do
                DeviceObj.SerialReadStatus(CapAr)
            Loop While (CapAr(0) And 1) = 1 And SWTmr.ElapsedMilliseconds < 10000.0#
            ' The 40 bytes hold five channels of 8 bytes each: bytes 0-3 capacitance, bytes 4-6 a
            ' 24-bit resistance count, byte 7 flags.
            ReDim CapAr(39)
            DeviceObj.SerialRead(&H48S, CapAr)
            m = DeviceObj.CapGain
            Res = DeviceObj.ResGain
            ResOffs = DeviceObj.ResOffset
            For i = 0 To 4
                'Cap Hex
                TmpStr = ""
                ' The bytes are little-endian, so printing from byte 3 down to byte 0 gives the
                ' most significant digits first; bytes 12,34,56,78 show as "78563412".
                For j = 3 To 0 Step -1
                    TmpStr = TmpStr & Hex((CapAr(i * 8 + j) And &HF0S) \ 16)
                    TmpStr = TmpStr & Hex(CapAr(i * 8 + j) And &HFS)
                Next
                txtCapHex(i).Text = TmpStr

                'Resistor Hex
                TmpStr = ""
                For j = 6 To 4 Step -1
                    TmpStr = TmpStr & Hex((CapAr(i * 8 + j) And &HF0S) \ 16)
                    TmpStr = TmpStr & Hex(CapAr(i * 8 + j) And &HFS)
                Next
                txtRHex(i).Text = TmpStr

                ' Integer and fraction are each 16 bits. For example, bytes 3,2 = &H01,&H00 give
                ' capInt 256 and bytes 1,0 = &H40,&H00 give capFract 16384, so with m = 0.5 Cap =
                ' 0.5*16384/256 = 32 plus the offsets.
                capInt = CapAr(i * 8 + 3) * 256 + CapAr(i * 8 + 2)
                capFract = CapAr(i * 8 + 1) * 256 + CapAr(i * 8)
                ' If bit 0 of FeatureVector is clear, bit 15 of the fraction is forced on before
                ' scaling.
                If (DeviceObj.FeatureVector And 1) = 0 Then
                    capFract = capFract Or &H8000
                End If
                ' Bytes 6,5,4 = &H01,&H00,&H00 give 65536; flag bit 0 adds 2^24 as a 25th bit, and
                ' flag bit 7 marks a timeout, encoded as -1 and shown as "TOUT".
                resInt = CapAr(i * 8 + 6) * 65536 + CapAr(i * 8 + 5) * 256 + CapAr(i * 8 + 4)
                If (CapAr(i * 8 + 7) And &H80S) <> 0 Then
                    resInt = -1
                ElseIf (CapAr(i * 8 + 7) And &H1S) Then
                    resInt = resInt + 16777216
                End If

                'Calc the cap in pF
                If capInt <> 0 Then
                    ' CapOffset(4) is added to every channel; only channels 0-3 also have their
                    ' own cap and cable offsets subtracted, and channel 4 keeps just the global
                    ' one.
                    Cap = m * capFract / capInt + DeviceObj.CapOffset(4)
                    If i < 4 Then   ' Must use CapOffset(i) since IndividualCapOffs are reset when PHAT is first tested
                        Cap = Cap - DeviceObj.CapOffset(i) - DeviceObj.CableOffset(i)
                    End If
                    txtCapDec(i).Text = Math.Round(Cap, 1)
                Else
                    Cap = 0.0#
                    ' A zero integer part would make the division blow up, so the channel reads
                    ' "OVF" and Cap stays 0, which also sends the divide-by-C resistance path to
                    ' "OVF".
                    txtCapDec(i).Text = "OVF"
                End If

                ' When checked, the resistance count is normalised by the just-computed
                ' capacitance before gain and offset are applied.
                If chkDivByC.CheckState Then
                    If resInt < 0 Then
                        txtRDec(i).Text = "TOUT"
                    ElseIf Cap <> 0.0# Then
                        txtRDec(i).Text = Math.Round(resInt / Cap * Res + ResOffs, 1)
                    Else
                        txtRDec(i).Text = "OVF"
                    End If
                Else
                    If resInt < 0 Then
                        txtRDec(i).Text = "TOUT"
                    Else
                        txtRDec(i).Text = Math.Round(resInt * Res + ResOffs, 1)
                    End If
                End If
            Next
        Catch ex As Exception
            ExceptionHandler("cmdMeasure", ex, errModID)
        End Try
        ' The button is re-enabled after any failure too, because the Catch swallows every
        ' exception.
        cmdMeasure.Enabled = True
	End Sub

    Private Sub cmdZeroOut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdZeroOut.Click
        Dim lastSetting As Boolean

        ' QSTHDW is needed because zeroing switches relays on it.
        If DeviceObj Is Nothing Then Exit Sub
        If DeviceObj.QSTHDW Is Nothing Then
            MyMesgBox("QST is not set, can not perform calibration", MsgBoxStyle.OkOnly, "NoiseApp")
            Exit Sub
        End If
        ' The relay state read before the Try is written back in the Finally, even if zeroing
        ' throws.
        lastSetting = QST.QSTHardware.RelaysSwitch
        Try
            ' This make sure the relays are switched to QST before we calibrate the cap lines.
            ' Returns the relays to their original position when done
            DeviceObj.QSTHDW.RelaysSwitch = True
            DeviceObj.ZeroOutCabling()
            ' Redisplays the offsets that ZeroOutCabling changed.
            RefreshCableOffsets()
        Catch ex As Exception
            ExceptionHandler("cmdZeroOut", ex, errModID)
        Finally
            DeviceObj.QSTHDW.RelaysSwitch = lastSetting
        End Try
    End Sub

    ''' <summary>
    ''' Shows only channels 0-3; channel 4's offset is CapOffset(4), shown in txtCOffs.
    ''' </summary>
    Public Sub RefreshCableOffsets()
        Dim idx As Short
        For idx = 0 To 3
            txtCapOffset(idx).Text = DeviceObj.CapOffset(idx)
            txtCableOffs(idx).Text = DeviceObj.CableOffset(idx)
        Next idx
    End Sub

    Private Sub frmDiagnostics_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        ' Closing by the user only hides the form, so DeviceObj and entered values survive for the
        ' next show; other close reasons, such as application exit, let it close.
        If UnloadMode = System.Windows.Forms.CloseReason.UserClosing Then
            Me.Hide()
            Cancel = True
        End If
        eventArgs.Cancel = Cancel
    End Sub

    ReadOnly Property TestForm() As Object
        Get
            TestForm = Me
        End Get
    End Property

    ''' <summary>
    ''' Array order must match each text box's Tag, because the Leave handlers use Tag as the index.
    ''' </summary>
    Private Sub PostInit()
        testID = "CMeterOpt LowLev"

        lblCapChan = New System.Windows.Forms.Label() {Me._lblCapChan_0, Me._lblCapChan_1, Me._lblCapChan_2, Me._lblCapChan_3, Me._lblCapChan_4}
        txtCableOffs = New System.Windows.Forms.TextBox() {Me._txtCableOffs_0, Me._txtCableOffs_1, Me._txtCableOffs_2, Me._txtCableOffs_3}
        txtCapDec = New System.Windows.Forms.TextBox() {Me._txtCapDec_0, Me._txtCapDec_1, Me._txtCapDec_2, Me._txtCapDec_3, Me._txtCapDec_4}
        txtCapHex = New System.Windows.Forms.TextBox() {Me._txtCapHex_0, Me._txtCapHex_1, Me._txtCapHex_2, Me._txtCapHex_3, Me._txtCapHex_4}
        txtCapOffset = New System.Windows.Forms.TextBox() {Me._txtCapOffset_0, Me._txtCapOffset_1, Me._txtCapOffset_2, Me._txtCapOffset_3}
        txtRDec = New System.Windows.Forms.TextBox() {Me._txtRDec_0, Me._txtRDec_1, Me._txtRDec_2, Me._txtRDec_3, Me._txtRDec_4}
        txtRHex = New System.Windows.Forms.TextBox() {Me._txtRHex_0, Me._txtRHex_1, Me._txtRHex_2, Me._txtRHex_3, Me._txtRHex_4}
    End Sub

    Private Sub frmDiagnostics_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim ex As Exception

        Me.SuspendLayout()
        Try
            ' Loads register definitions for one board and revision from an Access database, then
            ' the setup list from another database.
            rMenu.LoadAddrTable(AppDataPath & "\CMeterOptDiag.mdb", "Registers", "RegBits", "FabNum='115630' AND Rev='A'")
            rMenu.EnableSetups(AppDataPath & "\CMeterOptHDW.mdb", "Piezo")
            txtCCoef.Text = DeviceObj.CapGain
            txtCOffs.Text = DeviceObj.CapOffset(4)
            txtRCoef.Text = DeviceObj.ResGain
            txtROffs.Text = DeviceObj.ResOffset

            RefreshCableOffsets()
        Catch ex
        End Try

        Me.ResumeLayout()
    End Sub

    Private Sub rMenu_GetImage(ByVal Addr As Short, ByRef RetVal As Short) Handles rMenu.GetImage
        Dim TmpAr(0) As Byte
        DeviceObj.GetImage(Addr, TmpAr)
        RetVal = TmpAr(0)
    End Sub

    ''' <summary>
    ''' Each Short is built from two bytes, low byte first. Bit 15 is set separately because
    ''' shifting &amp;H80 into the top bit of a Short would overflow; bytes &amp;H34,&amp;H92 give
    ''' &amp;H9234.
    ''' </summary>
    Private Sub rMenu_GetRegBuf(ByVal Addr As Short, ByRef BufAr() As Short) Handles rMenu.GetRegBuf
        Dim RetVar() As Byte
        Dim lastIdx As Integer
        Dim i As Integer
        Dim j As Integer
        lastIdx = UBound(BufAr) + 1
        ReDim RetVar(lastIdx * 2 - 1)
        ' CByte throws OverflowException for addresses outside 0-255.
        DeviceObj.SerialRead(CByte(Addr), RetVar)
        j = 0
        For i = 0 To UBound(BufAr)
            BufAr(i) = RetVar(j)
            j = j + 1
            BufAr(i) = BufAr(i) Or (CShort(RetVar(j) And &H7FS) << 8)
            If (RetVar(j) And &H80S) Then
                BufAr(i) = BufAr(i) Or &H8000S
            End If
            j = j + 1
        Next
    End Sub

    Private Sub rMenu_GetRegister(ByVal Addr As Short, ByRef RetVal As Short) Handles rMenu.GetRegister
        Dim TmpAr(0) As Byte
        DeviceObj.SerialRead(CByte(Addr), TmpAr)
        ' Only one byte is read, so the returned Short is always 0-255.
        RetVal = TmpAr(0)
    End Sub

    ''' <summary>
    ''' Inverse of rMenu_GetRegBuf: low byte, then high byte. The final And &amp;HFF recovers the
    ''' high byte of negative values; &amp;H9234 And &amp;HFF00 is -28160, divided by 256 gives
    ''' -110, masked gives &amp;H92.
    ''' </summary>
    Private Sub rMenu_SetRegBuf(ByVal Addr As Short, ByRef BufAr() As Short) Handles rMenu.SetRegBuf
        Dim SendArr() As Byte
        Dim lastIdx As Integer
        Dim i As Integer
        Dim j As Integer
        lastIdx = UBound(BufAr) + 1
        ReDim SendArr(lastIdx * 2 - 1)
        j = 0
        For i = 0 To UBound(BufAr)
            SendArr(j) = CByte(BufAr(i) And &HFFS)
            j = j + 1
            SendArr(j) = CByte((BufAr(i) And &HFF00S) \ 256 And &HFFS)
            j = j + 1
        Next
        DeviceObj.SerialWrite(CByte(Addr), SendArr)
    End Sub

    Private Sub rMenu_SetRegister(ByVal Addr As Short, ByRef setVal As Short) Handles rMenu.SetRegister
        Dim TmpAr(0) As Byte
        ' Only the low 8 bits are sent; higher bits of setVal are dropped.
        TmpAr(0) = CByte(setVal And &HFFS)
        DeviceObj.SerialWrite(CByte(Addr), TmpAr)
    End Sub

    Private Sub txtCapOffset_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _txtCapOffset_3.Leave, _txtCapOffset_2.Leave, _txtCapOffset_1.Leave, _txtCapOffset_0.Leave
        Dim idx As Short
        idx = eventSender.tag
        ' Empty or non-numeric text, on which the conversion throws, is ignored and the meter keeps
        ' its value.
        If IsNumeric(txtCapOffset(idx).Text) Then DeviceObj.CapOffset(idx) = CSng(txtCapOffset(idx).Text)
    End Sub

    Private Sub txtCableOffs_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim idx As Short
        idx = eventSender.tag
        ' Same conversion rule as the cap offset boxes; the stored cable offset is subtracted from
        ' channels 0-3 in cmdMeasure.
        If IsNumeric(txtCableOffs(idx).Text) Then DeviceObj.CableOffset(idx) = CSng(txtCableOffs(idx).Text)
    End Sub

    Private Sub txtCCoef_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCCoef.Leave
        ' Becomes the multiplier m in every capacitance reading.
        If IsNumeric(txtCCoef.Text) Then DeviceObj.CapGain = CSng(txtCCoef.Text)
    End Sub

    Private Sub txtCOffs_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCOffs.Leave
        ' Index 4 is the global offset added to all five channels.
        If IsNumeric(txtCOffs.Text) Then DeviceObj.CapOffset(4) = CSng(txtCOffs.Text)
    End Sub

    Private Sub txtRCoef_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtRCoef.Leave
        ' Resistance gain and offset are applied to the count after any divide-by-C step.
        If IsNumeric(txtRCoef.Text) Then DeviceObj.ResGain = CSng(txtRCoef.Text)
    End Sub

    Private Sub txtROffs_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtROffs.Leave
        If IsNumeric(txtROffs.Text) Then DeviceObj.ResOffset = CSng(txtROffs.Text)
    End Sub
End Class

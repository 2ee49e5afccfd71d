' A diagnostic window for reading and writing registers on the preamp chip and the HSA buffer
' board. It can also shift hex-encoded bit patterns out through a serial port and read bit streams
' back as hex, and it mirrors a few board options from check boxes. Each preamp access records its
' kind, address and value so that a timer can replay it. When Quasi.Start is False, relays are
' switched on only for the length of one access. Closing by the user hides the form rather than
' destroying it, so its field values survive between showings.
Option Strict Off
Option Explicit On

Friend Class frmHSADiag
    Inherits System.Windows.Forms.Form
    Const ErrModID As String = "frmHSADiag: "
    Public UserName As String = ""
    Public Setup As Short = 1
    Public TestID As String
    Public RefreshLogHeader As Boolean
    ''' <summary>
    ''' Together these three fields hold the last preamp access, which the timer replays. LastOp is
    ''' 0 for a write and 1 for a read.
    ''' </summary>
    Private LastOpAddr As Short
    Private LastOp As Short
    Private LastOpVal As Short
    Public FeatureVector As Long
    Dim _TestNotAvailable As Boolean = False


    Public Overridable Function TestActionPending(ByRef TestUniqueKey As String) As Boolean
        Return False
    End Function

    Public ReadOnly Property TestForm() As Object
        Get
            Return Me
        End Get
    End Property
    Public Property TestNotAvailable() As Boolean
        Get
            Return _TestNotAvailable
        End Get
        Set(ByVal Value As Boolean)
            _TestNotAvailable = Value
        End Set
    End Property
    Public Sub QuasiTestsUpdated(ByRef TestUniqueKey As String, ByRef Substitute As String)

    End Sub
    Private Sub chkRepeatPreampOp_checkedchanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkRepeatPreampOp.CheckedChanged
        ' With Option Strict Off, CheckState converts to Boolean, so Unchecked stops the timer and
        ' any other state starts it. Each tick then repeats the last preamp access.
        tmrPreampCom.Enabled = chkRepeatPreampOp.CheckState
    End Sub
    Private Sub chkUse4WireProtocol_checkedchanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkUse4WireProtocol.CheckedChanged
        HSABuffBrd.Use4wireProtocol = chkUse4WireProtocol.CheckState
    End Sub
    Private Sub cmdReadPreamp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReadPreamp.Click
        Try
            ' LastOp is set before the address is parsed. If the parse fails, the timer still
            ' switches to repeating reads.
            LastOp = 1
            ' The address text is read as hex, so "1A" gives 26.
            LastOpAddr = Short.Parse(txtPreampWrAddr.Text, Globalization.NumberStyles.HexNumber)
            ' The start state is captured so relays are switched on only when they were off. The
            ' Finally block turns them back off even if GetRegister throws.
            Dim StartState As Boolean = Quasi.Start
            If StartState = False Then CurHdw.RelaysSwitch = True
            Try
                LastOpVal = HSABuffBrd.PreampIC.GetRegister(LastOpAddr)
            Finally
                If StartState = False Then CurHdw.RelaysSwitch = False
            End Try
            ' The value read is shown in hex, matching how addresses are entered.
            lblPreampRdVal.Text = LastOpVal.ToString("X")
        Catch ex As Exception
            modMain.ExceptionHandler("cmdReadPreamp_Click", ex, ErrModID)
        End Try
    End Sub

    Private Sub cmdReadReg_Click()
        HSABuffBrd.VerfiyCPLD()
    End Sub

    Private Sub cmdSerialWrite_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSerialWrite.Click
        Try
            Dim PortAddr As Short
            Dim RdBitPattern() As Short
            Dim RdHexStr As String
            Dim RdHexVal As Byte
            Dim Cntr, Idx, BitCntr As Short

            ' CShort reads the port address as a decimal number, unlike the hex register fields.
            PortAddr = CShort(txtUnivSerReadAddr.Text)
            RdHexStr = txtSerialWrite.Text
            RdHexStr = RdHexStr.Replace(" ", "")
            ' Spaces are removed first. Each hex digit then gives four bits, most significant
            ' first. For example, "A 3" becomes "A3", which gives 1,0,1,0,0,0,1,1. New array
            ' elements start at 0, so the loop only needs to set the ones.
            ReDim RdBitPattern(4 * Len(RdHexStr) - 1)
            Idx = 0
            For Cntr = 1 To Len(RdHexStr)
                RdHexVal = Byte.Parse(Mid(RdHexStr, Cntr, 1), Globalization.NumberStyles.HexNumber)
                For BitCntr = 3 To 0 Step -1
                    If ((2 ^ BitCntr) And RdHexVal) <> 0 Then RdBitPattern(Idx) = 1
                    Idx = Idx + 1
                Next
            Next Cntr
            ' The port is selected before the write and deselected with 0 afterwards.
            CurHdw.ExtCtlIO(PortAddr)
            CurHdw.SerialWrite(RdBitPattern)
            CurHdw.ExtCtlIO(0)

        Catch ex As Exception
            modMain.ExceptionHandler("cmdSerialWrite_click", ex, ErrModID)
        End Try


    End Sub

    Private Sub cmdWritePreamp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdWritePreamp.Click
        Try
            Dim wasStarted As Boolean = Quasi.Start
            LastOp = 0
            LastOpAddr = Short.Parse(txtPreampWrAddr.Text, Globalization.NumberStyles.HexNumber)
            ' Both parses happen before the relays are touched, so bad input fails without
            ' switching anything.
            LastOpVal = Short.Parse(txtPreampWriteVal.Text, Globalization.NumberStyles.HexNumber)
            If (wasStarted = False) Then CurHdw.RelaysSwitch = True
            Try
                HSABuffBrd.PreampIC.SetRegister(LastOpAddr, LastOpVal)
            Finally
                If (wasStarted = False) Then CurHdw.RelaysSwitch = False
            End Try
        Catch ex As Exception
            modMain.ExceptionHandler("cmdWritePreamp_Click", ex, ErrModID)
        End Try
    End Sub

    Private Sub frmHSADiag_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            chkUse4WireProtocol.Checked = HSABuffBrd.Use4wireProtocol
            ' Each feature-vector control gets its bit names from the names of an enum.
            ucHSAFV.Initialize(GetType(clsHSABuffBoard.HSAFeatures).GetEnumNames(), 0, HSABuffBrd.BuffEE, 14)
            ucPreampFV.Initialize(GetType(clsPreampControl.PreampFBits).GetEnumNames(), TConfig.PreampIC.FeatureVectorL, Nothing, 0)
            ucDTCardFeatures.Initialize(GetType(clsHSABuffBoard.DTBoardFeatures).GetEnumNames(), 0, HSABuffBrd.DaughterEE, 4)
        Catch ex As Exception
            modMain.ExceptionHandler("From_Load", ex, ErrModID)
        End Try

    End Sub
    Private Sub frmHSADiag_FormClosing(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The shared reference is cleared only if it points at this form.
        If (gModMain.CurTestNet Is Me) Then gModMain.CurTestNet = Nothing
        ' A user close is cancelled and the form is hidden instead. Any other close reason lets
        ' the close go ahead.
        If (e.CloseReason = CloseReason.UserClosing) Then
            Me.Hide()
            e.Cancel = True
        End If
    End Sub


    Private Sub tmrPreampCom_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrPreampCom.Tick
        ' The replayed handler reads the text boxes again, so edits made while repeating take
        ' effect on the next tick.
        If LastOp = 0 Then
            cmdWritePreamp_Click(cmdWritePreamp, New System.EventArgs())
        Else
            cmdReadPreamp_Click(cmdReadPreamp, New System.EventArgs())
        End If
    End Sub

    Private Sub txtAbufGain_lostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAbufGain.LostFocus
        ' The gain is applied only when the box loses focus, not on every keystroke.
        HSABuffBrd.SetAMuxGain(myCDbl(txtAbufGain.Text))

    End Sub

    Private Sub chkVoiceCoilDiag_checkedchanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkVoiceCoilDiag.CheckedChanged
        Dut.VoiceCoilDiagnosticMode = chkVoiceCoilDiag.CheckState
    End Sub

    Private Sub cmdHSABuffRead_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHSABuffRead.Click
        ' Reads are skipped when no buffer board object exists. Writes below make no such check.
        If Not HSABuffBrd Is Nothing Then
            lblHSABuffReadVal.Text = HSABuffBrd.GetRegister(Short.Parse(txtHSABuffReadADDR.Text, Globalization.NumberStyles.HexNumber), False).ToString("X")
        End If
    End Sub

    Private Sub cmdHSABuffWrite_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHSABuffWrite.Click
        HSABuffBrd.SetRegister(Short.Parse(txtHSABuffWriteADDR.Text, Globalization.NumberStyles.HexNumber), Short.Parse(txtHSABuffWriteVal.Text, Globalization.NumberStyles.HexNumber))
    End Sub

    Private Sub cmdUnivRead_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUnivRead.Click
        Dim ReadExperimentAddr, ReadBits, ReadBits1(), BitLoop, ShftCnt As Short
        Dim ReadHexVal As Short
        Dim ReadHexStr As String = ""

        Try
            ' Both values pass through myCDbl and are then narrowed to Short, so the address here
            ' is decimal.
            ReadExperimentAddr = myCDbl(txtUnivSerReadAddr.Text)
            ReadBits = myCDbl(txtSerReadBits.Text)

            ReDim ReadBits1(ReadBits - 1)
            CurHdw.ExtCtlIO(ReadExperimentAddr)
            CurHdw.SerialRead(ReadBits1)
            CurHdw.ExtCtlIO(0)

            ReadHexVal = 0
            ' ShftCnt starts at the size of the leading partial digit, so the hex digits line up
            ' with the last bit read. For example, with ReadBits = 6, ShftCnt starts at 1. Bits
            ' 1,1 form the first digit, 3, and bits 0,1,0,1 form 5, giving "35". When ReadBits is
            ' a multiple of 4, Mod gives 0, the value becomes -1, and it is reset to 3.
            ShftCnt = (ReadBits Mod 4) - 1
            If ShftCnt < 0 Then ShftCnt = 3

            For BitLoop = 0 To UBound(ReadBits1)
                ' Only the lowest bit of each returned element counts.
                If (ReadBits1(BitLoop) And 1) Then
                    ReadHexVal += 2 ^ ShftCnt
                End If
                ShftCnt = ShftCnt - 1
                If ShftCnt < 0 Then
                    ReadHexStr &= ReadHexVal.ToString("X")
                    ShftCnt = 3
                    ReadHexVal = 0
                End If
            Next BitLoop

            If (ShftCnt <> 3) Then
                ReadHexStr &= ReadHexVal.ToString("X")
                ReadHexStr &= " "
                ShftCnt = 3
                ReadHexVal = 0
            End If
            txtUnivSerialRead.Text = ReadHexStr

        Catch ex As Exception
            modMain.ExceptionHandler("cmdUnivRead_Click", ex, ErrModID)
        End Try

    End Sub
End Class

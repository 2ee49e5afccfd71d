''' <summary>
''' Lets the user manage EEPROM definitions and run raw register operations for one cls2010 device
''' held in OwnerQST, all through OwnerQST.objRoot. Load builds the form's EEPROMS list from each
''' EEPROM of every hardware module, hands it to ee and fills the address pickers, so OwnerQST must
''' be set before the form is shown. The register buttons parse hex from txtAddr and txtData and
''' report through labels or the UpdateStatus event. SerInt and m_Abort are the shared state:
''' assigning SerInt relays objRoot's logging events as status lines, and m_Abort lets the Abort
''' button stop a running test.
''' </summary>
Friend Class frmQST2010
    Inherits System.Windows.Forms.Form
    Implements frmMain.subForm

#Region "General Properties"
    ''' <summary>
    ''' Prefix passed to every ExceptionHandler call in this form, so reported errors carry the same
    ''' module tag.
    ''' </summary>
    Const ErrModID As String = "frmBackPlane: "
    Public Property ee() As ctrlEEPROM = New ctrlEEPROM Implements frmMain.subForm.ee
    Public Property reg() As New ctrlRegSet
    Event UpdateProgress(ByVal Prg As Single) Implements frmMain.subForm.UpdateProgress
    Event UpdateStatus(ByVal strStatus As String) Implements frmMain.subForm.UpdateStatus
    Public Property RootObj() As cls2010 Implements frmMain.subForm.RootObj
    Public Property Dev() As clsUnknownDevice Implements frmMain.subForm.Dev
        Get
            Return Nothing
        End Get
        Set(ByVal value As clsUnknownDevice)

        End Set
    End Property
    ''' <summary>
    ''' Flat list of EEPROM objects shown by ee; rebuilt from OwnerQST's modules by
    ''' RefreshEEpromCTRL and extended by cmdAddEE_Click.
    ''' </summary>
    Public EEPROMS As New List(Of EEPROM)
    ''' <summary>
    ''' Device this form operates on; most handlers dereference it without a check, so it must be
    ''' assigned before Load runs.
    ''' </summary>
    Public OwnerQST As cls2010
#End Region

    Private Sub frmBackPlane_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' setup EEPROM section
        Try
            Me.Text = "VELVOVO2010 <" & OwnerQST.SerialNumber & ">"
            ee.ColEEPROMS = EEPROMS
            ee.RefreshEEPROM()
            ' Repeats the assignment above after rebuilding the list, so ee ends up showing the
            ' modules' EEPROMs.
            RefreshEEpromCTRL()
            cmbEEType.SelectedIndex = 0 'EEI2C
            ' setup address
            cmbEEAddress.Items.Add("8000: Backplane")
            cmbEEAddress.Items.Add("8002: USB SPI")
            ' Adds 8020 to 8027: + binds tighter than &, so 20 + i is summed before being appended
            ' to "80". cmdAddEE_Click later parses these prefixes as hex, e.g. "8023" becomes
            ' &H8023.
            For i As Integer = 0 To 7
                cmbEEAddress.Items.Add("80" & 20 + i & ": 2xMB16 Dt I2C " & i)
            Next
            ' Same pattern, giving 8030 to 8037.
            For i As Integer = 0 To 7
                cmbEEAddress.Items.Add("80" & 30 + i & ": 2xMB16 Dt SPI " & i)
            Next
            cmbEEAddress.SelectedIndex = 0

            ' Sub-address choices 0 to 7; cmdAddEE_Click parses them as hex, which for single
            ' digits equals the decimal value.
            For i As Integer = 0 To 7
                cmbI2CAddr.Items.Add(CStr(i))
            Next
            cmbI2CAddr.SelectedIndex = 0

            ' Setting Checked raises CheckedChanged when it differs from the current state; if
            ' Present is True and the box was unchecked, that handler initializes the device and
            ' closes this form.
            chkHardwarePresent.Checked = OwnerQST.Present
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "Load")
        End Try
    End Sub

    ''' <summary>
    ''' Clears EEPROMS, then walks every hardware module in order and appends each of its EEPROMs,
    ''' so module order then EEPROM order fixes the list order. Entries that exist only in EEPROMS,
    ''' such as those from cmdAddEE_Click, are lost on rebuild.
    ''' </summary>
    Private Sub RefreshEEpromCTRL()

        'used only to rebuild, add and delete procedures do this automatically when used
        EEPROMS.Clear()
        Dim iModuleCnt As Integer
        Dim iEEPromCnt As Integer
        'go through each module, each EEPROM, adding it to the collection
        For iModuleCnt = 0 To OwnerQST.HdwModules.Count - 1
            For iEEPromCnt = 0 To OwnerQST.HdwModules(iModuleCnt).EEPROMS.Count - 1
                EEPROMS.Add(OwnerQST.HdwModules(iModuleCnt).EEPROMS.Item(iEEPromCnt))
            Next
        Next
        'assign collection
        ee.ColEEPROMS = EEPROMS
        ee.RefreshEEPROM()
    End Sub

    ''' <summary>
    ''' In burst mode reads txtCount consecutive words in one GetRegBlock call and shows only the
    ''' last; otherwise reads the same address txtCount times, leaving the final value in the label.
    ''' The button is re-enabled in Finally even if parsing or I/O fails.
    ''' </summary>
    Private Sub btnSingleRead_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSingleRead.Click
        btnSingleRead.Enabled = False
        Cursor.Current = Windows.Forms.Cursors.WaitCursor
        Try
            If chkBurstMode.Checked Then
                ' A count of 0 gives an empty array, so the index below becomes -1 and throws,
                ' which the Catch reports.
                Dim Value(Int32.Parse(txtCount.Text) - 1) As UInt16
                OwnerQST.objRoot.GetRegBlock(UInt16.Parse(txtAddr.Text, System.Globalization.NumberStyles.HexNumber), Value, 1)
                lblSingleRead.Text = Value(Integer.Parse(txtCount.Text) - 1).ToString("X4")
            Else
                Dim Value As UInt16
                Dim I As Integer
                ' A count of 0 or less skips the loop and leaves the label unchanged.
                For I = 0 To Int32.Parse(txtCount.Text) - 1
                    Value = OwnerQST.objRoot.GetRegWord(UInt16.Parse(txtAddr.Text, System.Globalization.NumberStyles.HexNumber))
                    lblSingleRead.Text = Value.ToString("X4")
                Next
            End If
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "btnSingleRead_Click")
        Finally
            Cursor.Current = Windows.Forms.Cursors.Default
            btnSingleRead.Enabled = True
        End Try
        btnSingleRead.Select()
    End Sub

    ''' <summary>
    ''' Checking the box marks the device present, reinitializes it with its own serial number and
    ''' closes the form; unchecking only clears Present. The Nothing test skips all work if the
    ''' event fires before OwnerQST is assigned.
    ''' </summary>
    Private Sub chkHardwarePresent_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkHardwarePresent.CheckedChanged
        If Not OwnerQST Is Nothing Then
            OwnerQST.Present = chkHardwarePresent.Checked
            If chkHardwarePresent.CheckState <> System.Windows.Forms.CheckState.Unchecked Then
                OwnerQST.Initialize(OwnerQST.SerialNumber)
                Me.Close()
            End If
        End If
    End Sub

    Private Sub cmbEEType_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbEEType.SelectedIndexChanged
        ' The sub-address applies only to index 0, the I2C entry set in Load; other types disable
        ' it.
        cmbI2CAddr.Enabled = (cmbEEType.SelectedIndex = 0)
    End Sub
    ''' <summary>
    ''' Builds an EEPROM from the inputs, adds it only to the form's EEPROMS list and refreshes ee.
    ''' Any parse failure is reported and nothing is added.
    ''' </summary>
    Private Sub cmdAddEE_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddEE.Click
        Dim newEE As New EEPROM
        Try
            Dim Words() As String
            Dim iSize As Short
            Dim I As Short
            ' txtEESize_Leave keeps this at 2 or more, but text beyond Short's range still throws
            ' here.
            iSize = Short.Parse(txtEESize.Text)
            With newEE
                .ID = txtEEPROMID.Text
                ' Text before the first ':' is the hex address, e.g. "8002: USB SPI" gives &H8002.
                Words = cmbEEAddress.Text.Split(":"c)
                .Address = UInt16.Parse(Words(0), System.Globalization.NumberStyles.HexNumber)
                .AddrWidth = IIf(chkAddr16.Checked, 16, 8)
                .MaxFields = iSize
                .objIF = OwnerQST.objRoot
                ' Only index 1 selects SPI; index 0 and any other index select EEI2C.
                If cmbEEType.SelectedIndex = 1 Then
                    .AddressType = EEPROM.EETYPE.SPI
                Else
                    .AddressType = EEPROM.EETYPE.EEI2C
                End If
                Words = cmbI2CAddr.Text.Split(":"c)
                .SubAddress = Short.Parse(Words(0), System.Globalization.NumberStyles.HexNumber)
                ' fix ID
                If .ID.Length > 8 Then
                    .ID = .ID.Substring(0, 8)
                End If
                ' add ID
                .AddItem("ID", .ID)
                .AddItem("CRC", 0)
                ' ID and CRC fill the first two fields, so placeholders run from 3 to the size,
                ' each holding its own number; a size of 5 yields ID, CRC, [3], [4], [5].
                For I = 3 To iSize
                    .AddItem("[" & CStr(I) & "]", I)
                Next
                .CRCField = 1
            End With
            EEPROMS.Add(newEE)
            ee.RefreshEEPROM()
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "cmbAddEE")
        End Try
    End Sub
    Private Sub txtDebugOpt_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDebugOpt.TextChanged
        ' Val reads only the leading number, so "2x" hooks SerInt to objRoot while blank, zero or
        ' non-numeric text unhooks it.
        If Val(txtDebugOpt.Text) Then
            SerInt = OwnerQST.objRoot
        Else
            SerInt = Nothing
        End If
    End Sub

    Private Sub txtEESize_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtEESize.Leave
        ' Enforces a minimum of 2 because cmdAddEE_Click adds the ID and CRC fields; non-numeric
        ' text gives 0 and is raised to 2 as well.
        If Val(txtEESize.Text) < 2 Then
            txtEESize.Text = 2
        End If
    End Sub

    ''' <summary>
    ''' Writes the txtData value to the address txtCount times, as one SetRegBlock of identical
    ''' words in burst mode or as repeated SetRegWord calls. The form is disabled and DoEvents lets
    ''' it repaint before the blocking writes; Finally re-enables it.
    ''' </summary>
    Private Sub btnSingleWrite_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSingleWrite.Click

        Me.Enabled = False
        Application.DoEvents()
        Cursor.Current = Cursors.WaitCursor
        Try
            If chkBurstMode.Checked Then
                Dim Value(Int32.Parse(txtCount.Text) - 1) As UInt16
                For I As Integer = 0 To Int32.Parse(txtCount.Text) - 1
                    Value(I) = UInt16.Parse(txtData.Text, System.Globalization.NumberStyles.HexNumber)
                Next
                OwnerQST.objRoot.SetRegBlock(UInt16.Parse(txtAddr.Text, System.Globalization.NumberStyles.HexNumber), Value, 1)
            Else
                For I As Integer = 0 To Int32.Parse(txtCount.Text) - 1
                    OwnerQST.objRoot.SetRegWord(UInt16.Parse(txtAddr.Text, System.Globalization.NumberStyles.HexNumber), UInt16.Parse(txtData.Text, System.Globalization.NumberStyles.HexNumber))
                Next
            End If
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "btnSingleWrite_Click")
        Finally
            Cursor.Current = Cursors.Default
            Me.Enabled = True
        End Try

    End Sub

    ''' <summary>
    ''' Turns each numeric character of txtSDIWrite into one word: the value RegValue returns for
    ''' the address, with bit 0 cleared for "0" and set for other digits. All words go out in one
    ''' SetRegBlock; other characters are skipped, e.g. "1 0" gives two words.
    ''' </summary>
    Private Sub cmdSDIWrite_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSDIWrite.Click
        Try
            Dim s As String
            Dim i As Integer
            Dim j As Short
            Dim regVal As UInt16
            Dim Value() As UInt16
            Dim Char1 As String
            s = txtSDIWrite.Text
            ' Sized for one word per character plus one, then trimmed to the digit count; with no
            ' digits j stays 0 and the array ends up empty.
            ReDim Value(Len(s))
            j = 0
            regVal = OwnerQST.objRoot.RegValue(UInt16.Parse(txtAddr.Text, System.Globalization.NumberStyles.HexNumber), 65535)
            For i = 1 To Len(s)
                Char1 = Mid(s, i, 1)
                If IsNumeric(Char1) Then
                    If Val(Char1) = 0 Then
                        Value(j) = regVal And &HFFFE
                    Else
                        Value(j) = regVal Or 1
                    End If
                    j = j + 1
                End If
            Next
            ReDim Preserve Value(j - 1)
            OwnerQST.objRoot.SetRegBlock(UInt16.Parse(txtAddr.Text, System.Globalization.NumberStyles.HexNumber), Value, 1)
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "cmdSDIWrite_Click")
        End Try

    End Sub

    ''' <summary>
    ''' Reads txtSDOLength words in one block and renders bit 1 of each as "1" or "0", adding a
    ''' space after every fourth bit; bits 1,0,1,1,0,1 show as "1011 01".
    ''' </summary>
    Private Sub cmdSDORead_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSDORead.Click
        Dim SDOData As String = ""

        Try
            Dim Value(Int32.Parse(txtSDOLength.Text) - 1) As UInt16
            Dim I As Integer
            OwnerQST.objRoot.GetRegBlock(UInt16.Parse(txtAddr.Text, System.Globalization.NumberStyles.HexNumber), Value, 1)
            For I = 0 To UBound(Value)
                If (Value(I) And 2) Then
                    SDOData = SDOData & "1"
                Else
                    SDOData = SDOData & "0"
                End If
                If ((I Mod 4) = 3) Then SDOData = SDOData & " "
            Next I
            lblSDOData.Text = SDOData
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "cmdsdoread_click")
        End Try

    End Sub

#Region "Internal Serial Communication Logging"
    ''' <summary>
    ''' Assigned only by txtDebugOpt_TextChanged; WithEvents attaches the two handlers below
    ''' whenever it is set.
    ''' </summary>
    Friend WithEvents SerInt As clsRootCOM
    ''' <summary>
    ''' Emits one status line per word, each the event text followed by the word in four hex digits.
    ''' </summary>
    Private Sub SerInt_RegBlockEvent(ByRef strVal As String, ByRef buf() As UInt16) Handles SerInt.RegBlockEvent
        Dim i As Integer
        For i = 0 To UBound(buf)
            RaiseEvent UpdateStatus(strVal & " " & buf(i).ToString("X4"))
        Next
    End Sub

    Private Sub SerInt_RegWordEvent(ByRef strVal As String) Handles SerInt.RegWordEvent
        RaiseEvent UpdateStatus(strVal)
    End Sub
#End Region

    ''' <summary>
    ''' Builds a mismatch line for btnRun_Click; rd is the value written and val the value read
    ''' back, e.g. (3, &amp;H10, &amp;HAA, &amp;HAB) gives "3: Addr = 0010 Wr = 00AA, Rd = 00AB".
    ''' </summary>
    Private Function FormatMsg(ByVal ndx As Integer, ByVal addr As UInt16, ByVal rd As UInt16, ByVal val As UInt16) As String
        Return ndx.ToString() + ": Addr = " + addr.ToString("X4") + " Wr = " + rd.ToString("X4") + ", Rd = " + val.ToString("X4")
    End Function
    ''' <summary>
    ''' Set by btnAbort_Click, polled by btnRun_Click and reset at the start of each run.
    ''' </summary>
    Dim m_Abort As Boolean = False
    ''' <summary>
    ''' Each pass writes both values, reads both back, reports every mismatch and counts the pass
    ''' once if either differed. lblErrorCnt is updated when the loop ends or is aborted; a parse or
    ''' I/O failure skips it.
    ''' </summary>
    Private Sub btnRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRun.Click
        Try
            m_Abort = False
            btnRun.Enabled = False
            btnAbort.Enabled = True
            Dim addr1, addr2, Val1, Val2 As UInt16
            addr1 = UInt16.Parse(txtAddr1.Text, System.Globalization.NumberStyles.HexNumber)
            addr2 = UInt16.Parse(txtAddr2.Text, System.Globalization.NumberStyles.HexNumber)
            Val1 = UInt16.Parse(txtVal1.Text, System.Globalization.NumberStyles.HexNumber)
            Val2 = UInt16.Parse(txtVal2.Text, System.Globalization.NumberStyles.HexNumber)
            Dim reps As Integer = Integer.Parse(txtRepeat.Text)
            Dim ErrStr As String
            With OwnerQST.objRoot
                Dim errcnt As Integer = 0
                Dim blErr As Boolean
                For i As Integer = 1 To reps
                    blErr = False
                    .SetRegWord(addr1, Val1)
                    .SetRegWord(addr2, Val2)
                    Dim v1, v2 As UInt16
                    v1 = .GetRegWord(addr1)
                    v2 = .GetRegWord(addr2)

                    If Val1 <> v1 Then
                        blErr = True
                        ErrStr = FormatMsg(i, addr1, Val1, v1)
                        RaiseEvent UpdateStatus(ErrStr)
                    End If
                    If Val2 <> v2 Then
                        blErr = True
                        ErrStr = FormatMsg(i, addr2, Val2, v2)
                        RaiseEvent UpdateStatus(ErrStr)
                    End If
                    If blErr Then errcnt = errcnt + 1
                    ' Every 16th pass (i = 16, 32, ...) pumps messages so an Abort click can set
                    ' m_Abort, which is therefore seen within 16 passes.
                    If (i And 15) = 0 Then
                        Application.DoEvents()
                        If m_Abort Then Exit For
                    End If
                Next
                lblErrorCnt.Text = errcnt.ToString
            End With

        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "btnRun_Click")
        Finally
            btnRun.Enabled = True
            btnAbort.Enabled = False
        End Try
    End Sub

    ''' <summary>
    ''' Only raises the flag; the running test sees it at its next 16-pass check.
    ''' </summary>
    Private Sub btnAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbort.Click
        m_Abort = True
    End Sub


End Class

''' <summary>
''' Tester diagnostics: the EEPROM images of the hardware (read, edit, write, copy, print), a simple
''' field test loop, and the preamp and feature screens. EnableEdit unlocks the editing controls.
''' </summary>
Public Class frmDiag
    ''' <summary>
    ''' Passed to ExceptionHandler by each handler in this form as the module identifier of the
    ''' error.
    ''' </summary>
    Private Const ErrModID As String = "frmDiag"

    ''' <summary>
    ''' The order matters: btnEEPROMaction passes SelectedIndex = 0 as the preview flag, so "Print
    ''' Preview" must stay at index 0.
    ''' </summary>
    Private Shared ReadOnly EEPROMActions() As String = {"Print Preview", "Print"}

    Private Sub frmDiag_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            cmbEEPROMAction.Items.AddRange(EEPROMActions)
            cmbEEPROMAction.SelectedIndex = 0
            cmbEEPROMs.Items.Clear()
            ' Items are added in EEPROMList order, and SelectedEEPROM relies on the combo index
            ' equalling the list index, so the combo must not be sorted or filtered.
            If CurHdw IsNot Nothing Then
                For Each ee As EEPROM In CurHdw.EEPROMList
                    cmbEEPROMs.Items.Add(ee.iD)
                Next
            End If
            ' Selecting index 0 raises SelectedIndexChanged, which binds the grid to the first
            ' EEPROM image; with no hardware or no EEPROMs the grid stays unbound.
            If cmbEEPROMs.Items.Count > 0 Then cmbEEPROMs.SelectedIndex = 0
            ' Operators (security level 0) get the read-only view.
            EnableEdit(Quasi.SecurityLevel <> 0)
        Catch ex As Exception
            ExceptionHandler("Load", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Shows or hides the EEPROM write and test controls and makes the EEPROM grid editable or read-only.
    ''' </summary>
    Public Sub EnableEdit(ByVal enable As Boolean)
        ' The write, read, copy and test buttons are hidden when editing is off; the remaining
        ' controls stay visible but disabled.
        btnCopy.Visible = enable
        btnEEWrite.Visible = enable
        btnEERead.Visible = enable
        btnRunTest.Visible = enable
        chkEnableVRBeforeRead.Visible = enable
        For Each c As Control In New Control() {grdEEPROM, chkOsc, chkWrite, chkServo, chkSimulateESDCont, txtField, txtWrCur,
                txtTestCycles, btnReadPreamp, btnWritePreamp, lblWriteCurrent, lblSetMagField, lblTestCycles, btnRunTest,
                cmbEEPROMAction, btnEEPROMaction, lblEEPROMTask}
            c.Enabled = enable
        Next
        mnuFeatures.Enabled = enable
        mnuBoardModules.Enabled = enable
        grdEEPROM.ReadOnly = Not enable
    End Sub

    Private ReadOnly Property SelectedEEPROM As EEPROM
        Get
            ' Returns Nothing when there is no hardware, no selection (-1), or an index past the
            ' end of the list; every caller exits on Nothing.
            If CurHdw Is Nothing OrElse cmbEEPROMs.SelectedIndex < 0 OrElse cmbEEPROMs.SelectedIndex >= CurHdw.EEPROMList.Count Then Return Nothing
            Return CurHdw.EEPROMList(cmbEEPROMs.SelectedIndex)
        End Get
    End Property

    Private Sub cmbEEPROMs_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbEEPROMs.SelectedIndexChanged
        Dim ee As EEPROM = SelectedEEPROM
        ' The grid is bound directly to the image table, so grid edits change the EEPROM image in
        ' memory until btnEEWrite sends it.
        If ee IsNot Nothing Then grdEEPROM.DataSource = ee.EEImg.Table
    End Sub

    Private Sub btnEERead_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEERead.Click
        Try
            Dim ee As EEPROM = SelectedEEPROM
            If ee Is Nothing Then Exit Sub
            ' EEReceive refreshes the image; the grid is rebound and refreshed so it shows the new
            ' contents.
            ee.EEReceive()
            grdEEPROM.DataSource = ee.EEImg.Table
            grdEEPROM.Refresh()
        Catch ex As Exception
            ExceptionHandler("EERead", ex, ErrModID)
        End Try
    End Sub

    Private Sub btnEEWrite_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEEWrite.Click
        Try
            Dim ee As EEPROM = SelectedEEPROM
            If ee Is Nothing Then Exit Sub
            ' Commits a cell still being edited into the table first; without it the last typed
            ' value would not be sent.
            grdEEPROM.EndEdit()
            ee.EESend(False)
        Catch ex As Exception
            ExceptionHandler("EEWrite", ex, ErrModID)
        End Try
    End Sub

    Private Sub btnCopy_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCopy.Click
        ' Selects every cell so the whole image is copied; GetClipboardContent gives Nothing for
        ' an empty grid, and then the clipboard is left unchanged.
        grdEEPROM.SelectAll()
        Dim content As DataObject = grdEEPROM.GetClipboardContent()
        If content IsNot Nothing Then Clipboard.SetDataObject(content)
    End Sub

    Private Sub btnEEPROMaction_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEEPROMaction.Click
        Try
            If CurHdw Is Nothing Then Exit Sub
            ' Math.Max turns "no selection" (-1) into 0, so the report starts at the first EEPROM.
            PrintEEPROM(CurHdw.EEPROMList, cmbEEPROMAction.SelectedIndex = 0, CShort(Math.Max(0, cmbEEPROMs.SelectedIndex)))
        Catch ex As Exception
            ExceptionHandler("EEPROMaction", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the field of channel 0 once per test cycle and returns it to 0 at the end.
    ''' </summary>
    Private Sub btnRunTest_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRunTest.Click
        Try
            ' Val reads only the leading number: "12abc" gives 12 cycles, and non-numeric text
            ' gives 0, so the loop is skipped and the field is only reset.
            Dim cycles As Integer = CInt(Val(txtTestCycles.Text))
            For i As Integer = 1 To cycles
                CurHdw.SetField(0, CSng(Val(txtField.Text)))
            Next
            ' The reset to 0 also runs when the cycle count is 0, but it is skipped if SetField
            ' throws inside the loop.
            CurHdw.SetField(0, 0)
        Catch ex As Exception
            ExceptionHandler("RunTest", ex, ErrModID)
        End Try
    End Sub

    Private Sub btnPreamp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnReadPreamp.Click, btnWritePreamp.Click
        ' The preamp form is created again only if it was never made or has been closed and
        ' disposed, so both buttons reuse one open window.
        If ofPrCTRL Is Nothing OrElse ofPrCTRL.IsDisposed Then ofPrCTRL = New frmPreampControl
        gModMain.AdoptForm(ofPrCTRL)
        Show(ofPrCTRL)
    End Sub

    Private Sub mnuFeatures_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFeatures.Click
        If oFrmFeatures Is Nothing OrElse oFrmFeatures.IsDisposed Then oFrmFeatures = New frmFeatures
        myshowDialog(oFrmFeatures)
    End Sub

    Private Sub mnuBoardModules_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuBoardModules.Click
        If ofrmHOptManager Is Nothing OrElse ofrmHOptManager.IsDisposed Then ofrmHOptManager = New frmHOptManager
        myshowDialog(ofrmHOptManager)
    End Sub

    ''' <summary>
    ''' Handling the event keeps the grid from showing its default error dialog for values the bound
    ''' table rejects.
    ''' </summary>
    Private Sub grdEEPROM_DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs) Handles grdEEPROM.DataError
        e.Cancel = True
    End Sub
End Class

' Edits the ordered list of preamp chips tried during automatic detection, and each chip's logic
' items, which are shown in a grid. The list box binds to HSAUtils.AutoDetectList, while
' AutoDetectLogic keys each chip name to its own LogicItem list. Selecting a chip rebinds the
' grid's binding source to that chip's list. Insert, append and remove change both collections and
' then rebind the list box. Load fills the grid's combo columns from the preamp register and bit
' tables, and closing the form persists everything through StoreParameters.
Option Strict On
Option Explicit On

Imports System.Runtime.InteropServices

Public Class frmPreampAutoDetect
    Const ErrModID As String = "frmPreampAutoDetect: "

    ''' <summary>
    ''' Register table filled by GetRegisterList in Load and kept as the data source of the register
    ''' combo column.
    ''' </summary>
    Private dtt As New DataTable

    Private enhGrd As clsGridCopyPaste

    ''' <summary>
    ''' Fires on every selection change, including those caused by the rebinds in insert, append and
    ''' remove, so the grid follows the list.
    ''' </summary>
    Private Sub lstPreampAutodetect_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstPreampAutoDetect.SelectedIndexChanged
        Try
            SyncPreampAutoDetLogic()

        Catch ex As Exception : ExceptionHandler("lstPreampAutoDetect", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' For the BITVAL column only, this refills the combo editor with every hex value that fits in
    ''' the row's bit range. The Finally block restores the cursor even on the early Exit Sub.
    ''' </summary>
    Private Sub grdAutoDetectLogic_EditingControlShowing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles grdAutoDetectLogic.EditingControlShowing

        Try
            Dim I As Integer
            Dim ch As String
            Dim lst As New ArrayList

            Cursor.Current = Cursors.WaitCursor
            ch = grdAutoDetectLogic.Columns(grdAutoDetectLogic.CurrentCell.ColumnIndex).DataPropertyName.ToUpper

            If ch = "BITVAL" Then
                Dim Itm As HSAPreampUtils.LogicItem
                Itm = CType(grdAutoDetectLogic.CurrentRow.DataBoundItem, HSAPreampUtils.LogicItem)
                If Itm Is Nothing Then Exit Sub
                ' The width is BitTo - BitFrom + 1 bits. For example, BitFrom 2 and BitTo 4 give 1
                ' << 3 = 8, so the items are "0" through "7".
                For I = 0 To (1 << (1 + Itm.BitTo - Itm.BitFrom)) - 1
                    lst.Add(I.ToString("X"))
                Next
                CType(e.Control, dgvEditControl).Items.Clear()
                CType(e.Control, dgvEditControl).Items.AddRange(lst.ToArray())

            End If

        Catch ex As Exception : ExceptionHandler("grdPreampActions ", ex, ErrModID)
        Finally : Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' SelectedIndex is -1 when nothing is selected, so the KK &gt;= 0 test skips the assignment.
    ''' The chip is only written when it differs from the current one.
    ''' </summary>
    Private Sub cmdSelectPreamp_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSelectPreamp.Click
        Dim KK As Short

        KK = CShort(lstPreampAutoDetect.SelectedIndex)
        If KK >= 0 AndAlso SysParams.PreampChip <> HSAUtils.AutoDetectList(KK) Then
            SysParams.PreampChip = HSAUtils.AutoDetectList(KK)
        End If

    End Sub

    Private Sub chkEnabPreampAutoDetect_checkedchanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkEnabPreampAutoDetect.CheckedChanged
        ' The message is only a warning. The flag below is stored even when auto detection is not
        ' configured.
        If lstPreampAutoDetect.DataSource IsNot Nothing AndAlso chkEnabPreampAutoDetect.Checked And HSAUtils.AutoDetectList.Count = 0 Then
            gUserMsgBox("You must configure Preamp Auto Detection before enabling", MsgBoxStyle.Information, "Quasi 97", 0)
        End If
        SysParams.EnabPreampAutoDetect = CBool(chkEnabPreampAutoDetect.CheckState)
    End Sub

    ''' <summary>
    ''' The chip is inserted before the selected entry, or at the top when nothing is selected. The
    ''' logic entry is added first, so if that Add throws, the list insert is skipped.
    ''' </summary>
    Private Sub btnInsertPreampItem_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnInsertPreampItem.Click
        Dim J As Short
        Try
            J = CShort(lstPreampAutoDetect.SelectedIndex)
            If J < 0 Then J = 0

            HSAUtils.AutoDetectLogic.Add(CStr(cmbNextAutoDetectPreamp.SelectedItem), New List(Of HSAPreampUtils.LogicItem))
            HSAUtils.AutoDetectList.Insert(J, CStr(cmbNextAutoDetectPreamp.SelectedItem))

            ' Clearing DataSource before reassigning the same list forces the list box to re-read
            ' its items.
            lstPreampAutoDetect.DataSource = Nothing
            lstPreampAutoDetect.DataSource = HSAUtils.AutoDetectList

        Catch ex As Exception : ExceptionHandler("btnInsertPreampItem", ex, ErrModID)
        End Try
    End Sub

    Private Sub btnRemovePreampItem_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnRemovePreampItem.Click

        Try
            ' With no selection, RemoveAt(-1) throws. Failures here are swallowed, and the list
            ' box is rebound regardless.
            HSAUtils.AutoDetectLogic.Remove(CStr(lstPreampAutoDetect.SelectedItem))
            HSAUtils.AutoDetectList.RemoveAt(lstPreampAutoDetect.SelectedIndex)

        Catch ex As Exception

        End Try
        lstPreampAutoDetect.DataSource = Nothing
        lstPreampAutoDetect.DataSource = HSAUtils.AutoDetectList
    End Sub

    Private Sub btnAppendPreampItem_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnAppendPreampItem.Click

        Try
            HSAUtils.AutoDetectLogic.Add(CStr(cmbNextAutoDetectPreamp.SelectedItem), New List(Of HSAPreampUtils.LogicItem))
            HSAUtils.AutoDetectList.Add(CStr(cmbNextAutoDetectPreamp.SelectedItem))

            lstPreampAutoDetect.DataSource = Nothing
            lstPreampAutoDetect.DataSource = HSAUtils.AutoDetectList

        Catch ex As Exception : ExceptionHandler("btnAppendPreampItem", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Defaults to myActivate, which does nothing. Load calls the same method directly.
    ''' </summary>
    Public Property Activate As MethodInvoker = AddressOf myActivate

    Public Sub myActivate()
    End Sub

    Private Sub frmPreampAutoDetect_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            ' Saves the list and logic edits when the form closes.
            If HSAUtils IsNot Nothing Then HSAUtils.StoreParameters()

        Catch ex As Exception : ExceptionHandler("Closing", ex, ErrModID)
        End Try
    End Sub

    Private Sub frmPreampAutoDetect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            chkEnabPreampAutoDetect.Checked = SysParams.EnabPreampAutoDetect

            grdAutoDetectLogic.AutoGenerateColumns = False
            DoubleBufferedDGV(grdAutoDetectLogic, True)
            HSAUtils.PopulatePreampAutoDetectXarr()

            ' Maps each PreampAutoDetectLogic value to the text shown in the logic combo column.
            Dim dtLogic As New DataTable
            dtLogic.Columns.Add("V", GetType(HSAPreampUtils.PreampAutoDetectLogic))
            dtLogic.Columns.Add("D", GetType(String))
            dtLogic.Rows.Add(HSAPreampUtils.PreampAutoDetectLogic.padAND, "AND")
            dtLogic.Rows.Add(HSAPreampUtils.PreampAutoDetectLogic.padANDNOT, "AND NOT")
            dtLogic.Rows.Add(HSAPreampUtils.PreampAutoDetectLogic.padDONE, "DONE")
            dtLogic.Rows.Add(HSAPreampUtils.PreampAutoDetectLogic.padOR, "OR")
            colautodetectlogic.DisplayMember = "D"
            colautodetectlogic.ValueMember = "V"
            colautodetectlogic.DataSource = dtLogic

            enhGrd = New clsGridCopyPaste(grdAutoDetectLogic)
            Dim listP As New ArrayList
            HSAUtils.GetCompatiblePreampsList(listP)
            cmbNextAutoDetectPreamp.DataSource = listP
            ' If no compatible preamps are returned, this throws and the rest of Load is skipped
            ' through the handler.
            cmbNextAutoDetectPreamp.SelectedIndex = 0

            TConfig.PreampIC.GetRegisterList(dtt)

            colAutoDetRegs.DisplayMember = "DispVal"
            colAutoDetRegs.ValueMember = "ActVal"

            colAutoDetRegs.DataSource = dtt

            Dim dttbit As New DataTable
            TConfig.PreampIC.GetBitList(dttbit)

            ' Both bit columns share one bit table, so their values come from the same set.
            For Each Cl As DataGridViewComboBoxColumn In New DataGridViewComboBoxColumn() {ColBitFrom, colBitTo}
                Cl.ValueMember = "ActVal"
                Cl.DisplayMember = "DispVal"
                Cl.DataSource = dttbit
            Next

            lstPreampAutoDetect.DataSource = Nothing
            lstPreampAutoDetect.DataSource = HSAUtils.AutoDetectList
            ' Selecting the first item raises SelectedIndexChanged, which binds the grid to that
            ' chip's logic.
            If lstPreampAutoDetect.Items.Count > 0 Then lstPreampAutoDetect.SelectedIndex = 0

            myActivate()
        Catch ex As Exception : ExceptionHandler("Load", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Binds the grid to the logic list of the selected chip, found by name through AutoDetectList.
    ''' With no selection, the grid source is cleared. The Count check keeps PrID within the number
    ''' of logic entries before indexing.
    ''' </summary>
    Private Sub SyncPreampAutoDetLogic()
        Dim PrID As Short

        PrID = CShort(lstPreampAutoDetect.SelectedIndex)
        If PrID >= 0 Then
            If HSAUtils.AutoDetectLogic.Count >= PrID + 1 Then
                LogicItemBindingSource.DataSource = HSAUtils.AutoDetectLogic(HSAUtils.AutoDetectList(PrID))
            End If
        Else
            LogicItemBindingSource.DataSource = Nothing
        End If
        If lstPreampAutoDetect.SelectedItem IsNot Nothing Then
            grpPrAutoDetect.Text = "Logic For Preamp: " & lstPreampAutoDetect.SelectedItem.ToString
            ' The grid's Tag carries the selected chip name alongside the bound logic list.
            grdAutoDetectLogic.Tag = lstPreampAutoDetect.SelectedItem
        End If
        ' This makes the grid re-read its items, since the bound list may have changed in place.
        ' False means the columns are unchanged.
        LogicItemBindingSource.ResetBindings(False)
    End Sub

    ''' <summary>
    ''' Cancelling suppresses the grid's default error dialog, for example when a cell value has no
    ''' match in its combo list.
    ''' </summary>
    Private Sub DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles grdAutoDetectLogic.DataError
        e.Cancel = True
    End Sub

    Private Sub grdAutoDetectLogic_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdAutoDetectLogic.CellContentClick

    End Sub
End Class

' Lets the user edit the shared list of normalization rows in NormParams.ResultGrid through the
' grdNorm grid, which is bound to that list through NormParamBindingSource. The button handlers
' change the list directly and then call ResetBindings so the grid redraws. Load fills the channel
' and test combo columns before it binds the list. The result drop-down is filled per row when its
' editor opens, based on that row's test key. Row validation rejects duplicate rows, and closing
' the form stores the parameters.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Imports System
Imports System.Data
Imports System.Windows.Forms
Public Class frmNormalization
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reusable buffer for the result drop-down items, cleared each time a cell editor opens.
    ''' </summary>
    Dim SCResults As New ArrayList

    Const ErrModId As String = "frmNormalization: "

    Private Sub btnAppendItem_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnAppendItem.Click
        ' New rows start enabled, with the current QuasiSN and MR channel. The binding source does
        ' not notice direct list changes on its own, so ResetBindings is needed after each edit.
        NormParams.ResultGrid.Add(New clsNormalization.NormParam With {.Enable = True, .QSTSN = NormParams.QuasiSN, .Channel = CurHdw.MRChannel})
        NormParamBindingSource.ResetBindings(False)
    End Sub

    Private Sub btnClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnInsertItem_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnInsertItem.Click
        Dim wRowIndex As Int16
        Try
            ' When no cell is current, reading CurrentCell throws, and the row index falls back to
            ' 0, so the new row is inserted at the top.
            wRowIndex = CShort(grdNorm.CurrentCell.RowIndex)
        Catch ex As Exception
            wRowIndex = 0
        End Try
        NormParams.ResultGrid.Insert(wRowIndex, New clsNormalization.NormParam With {.Enable = True, .QSTSN = NormParams.QuasiSN, .Channel = CurHdw.MRChannel})
        NormParamBindingSource.ResetBindings(False)
    End Sub

    Private Sub btnRemoveItem_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnRemoveItem.Click
        Dim wRowIndex As Int16
        Try
            wRowIndex = CShort(grdNorm.CurrentCell.RowIndex)
        Catch ex As Exception
            wRowIndex = 0
        End Try
        ' The count check prevents removing from an empty list. Otherwise the current row is
        ' removed, or the first row if none is selected.
        If NormParams.ResultGrid.Count > 0 Then
            NormParams.ResultGrid.RemoveAt(wRowIndex)
        End If
        NormParamBindingSource.ResetBindings(False)
    End Sub

    Private Sub filltestitems()
        Dim ComboBoxFill As New DataTable
        ComboBoxFill.Columns.Add("TKey")
        ComboBoxFill.Columns.Add("TUserName")
        Dim SelectTKey As String = ""
        ' FillTestValueItems fills the table with the key and user-name pairs that the test column
        ' displays.
        FillTestValueItems(ComboBoxFill, SelectTKey)

        ColTest.ValueMember = "TKey"
        ColTest.DisplayMember = "TUserName"
        ColTest.DataSource = ComboBoxFill
    End Sub
    Private Sub frmNormalization_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
        Try
            grdNorm.AutoGenerateColumns = False
            DoubleBufferedDGV(grdNorm, True)
            Dim ChanTab = New DataTable
            ChanTab.Columns.Add("Chan", GetType(Byte))
            ' The channel column offers only 0 and 1, stored as Byte values.
            ChanTab.Rows.Add(0)
            ChanTab.Rows.Add(1)
            colChannel.ValueMember = "Chan"
            colChannel.DisplayMember = "Chan"
            colChannel.DataSource = ChanTab
            filltestitems()
            NormParamBindingSource.DataSource = NormParams.ResultGrid

            Me.Left = 0
            Me.Top = 0
            Me.Width = gModMain.ClientWidth
            Me.Height = gModMain.ClientHeight
            filltestitems()
            NormParamBindingSource.ResetBindings(False)
            ' The QSTSN column is locked when normalization is keyed by the tester serial number.
            colQSTSN.ReadOnly = OptParams.NormalizeByTesterSN
        Catch ex As Exception
            ExceptionHandler("Load", ex, ErrModId)
        End Try
    End Sub

    Private Sub frmNormalization_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Runs on every close, including closes through btnClose, so edits are persisted each
        ' time.
        NormParams.StoreParameters()
    End Sub


    Private Sub grdNorm_DataError(sender As Object, e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles grdNorm.DataError
        ' Handling this event stops the grid from showing its default error dialog for bad cell
        ' values.
        Dim Errmsg As String = e.Exception.Message
    End Sub
    Private Sub grdNorm_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles grdNorm.EditingControlShowing
        Try

            Dim DGVEdit1 As dgvEditControl
            ' Only the custom dgvEditControl editor receives the result list; every other editor
            ' type returns here.
            If TypeOf e.Control Is dgvEditControl Then
                DGVEdit1 = e.Control
            Else
                Exit Sub
            End If


            DGVEdit1.Items.Clear()
            Try
                Dim testitem As clsNormalization.NormParam = grdNorm.CurrentRow.DataBoundItem
                SCResults.Clear()
                ' The result choices depend on the row's test key. With an empty key, the list
                ' stays empty.
                If testitem.test_key <> "" Then FillResultValueItems(SCResults, testitem.test_key, True, True)
                DGVEdit1.Items.AddRange(SCResults.ToArray)
            Catch ex As Exception
                ExceptionHandler("grdNorm_edit1 ", ex, ErrModId)
            End Try
            DGVEdit1 = Nothing
        Catch ex As Exception
            ExceptionHandler("grdGrading_Edit ", ex, ErrModId)
        End Try
    End Sub

    Private Sub grdNorm_RowValidating(sender As Object, e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles grdNorm.RowValidating
        Try
            ' Compares the row being left with every other row, and treats it as a duplicate when
            ' the test key, result, QSTSN and channel all match. Setting Cancel keeps focus on
            ' that row. Any exception, such as an index past the end of the list, is ignored, and
            ' the row is accepted.
            Dim testitem1 = NormParams.ResultGrid.Item(e.RowIndex)
            For xx As Int16 = 0 To NormParams.ResultGrid.Count - 1
                Dim testitem2 = NormParams.ResultGrid.Item(xx)
                If xx <> e.RowIndex AndAlso
                   testitem2.test_key = testitem1.test_key And
                   testitem2.Result = testitem1.Result And
                   testitem2.QSTSN = testitem1.QSTSN And
                   testitem2.Channel = testitem1.Channel Then
                    gUserMsgBox("Normalization for this parameter already exists.", vbInformation, "Quasi 97", 0)
                    e.Cancel = True
                    Exit Sub
                End If
            Next

        Catch ex As Exception

        End Try

    End Sub

    Private Sub grdNorm_CellContentClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdNorm.CellContentClick

    End Sub
End Class

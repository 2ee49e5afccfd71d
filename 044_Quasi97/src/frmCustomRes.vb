' Lets the user edit the custom variables and custom results held by TestSeq through two
' data-bound grids, while the two check boxes write their settings straight to TestSeq. On load it
' builds a local test lookup table for the test combo column, validates the variables, binds both
' grids to TestSeq's collections and subscribes to Quasi.QuasiTestsUpdated. On closing it
' unsubscribes, then has TestSeq register results and store parameters. Cell formatting swaps
' status icons into the first two variable columns, and the edit-control handler fills the combo
' with letters or with the row's test results.
Option Explicit On
Imports clsTestSeqNET


Friend Class frmCustomRes
    '** stored locally for the dgv only************
    Dim TestLUT As DataTable = New DataTable
    '*************************************

    Private Const ErrModId As String = "frmCustomRes: "

    ''' <summary>
    ''' Copy/paste helpers for the variable and result grids, created in Load once the grids are set
    ''' up.
    ''' </summary>
    Private EnhVarGrd As clsGridCopyPaste
    Private EngResGrd As clsGridCopyPaste

    '******************************************************************
    'handles displaying icons within the dgv
    '******************************************************************
    Private Sub grdVariable_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles grdVariable.CellFormatting
        ' RowIndex -1 is the header row, which has no bound item to format.
        If (e.RowIndex > -1) Then
            Dim row As DataGridViewRow = CType(sender, DataGridView).Rows(e.RowIndex)
            Try
                ' Exceptions here are swallowed, so a row that cannot be read just keeps its
                ' default cell value.
                Dim item As clsTestSeqNET.CustVarItem = CType(row.DataBoundItem, clsTestSeqNET.CustVarItem)
                ' Column 0 shows ok/ng by item.Exists and column 1 shows a linked or broken-link
                ' icon by item.Used; other columns are left as they are.
                If (e.ColumnIndex = 0) Then
                    If Not item Is Nothing Then
                        If (item.Exists) Then
                            e.Value = My.Resources.ok
                        Else
                            e.Value = My.Resources.ng
                        End If
                    End If
                ElseIf (e.ColumnIndex = 1) Then
                    If Not item Is Nothing Then
                        If (item.Used) Then
                            e.Value = My.Resources.Link
                        Else
                            e.Value = My.Resources.Linkbreak
                        End If
                    End If
                End If
            Catch ex As Exception
                'do nothing, just values...
            End Try
        End If
    End Sub

    '******************************************************************
    'handles user changing whether to use the ignore errors option
    '******************************************************************
    Private Sub chkignoreerrors_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkignoreerrors.CheckedChanged
        ' Written to TestSeq at once; nothing is held back for a later save.
        TestSeq.IgnoreErrors = chkignoreerrors.Checked
    End Sub

    '******************************************************************
    'Handles Form Load, populates combos etc
    '******************************************************************

    Private Sub frmCustomRes_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            ' Setting Checked fires the CheckedChanged handlers, which write the same value back
            ' to TestSeq.
            chkOmitNoMatch.Checked = TestSeq.CustomResOmitNoMatch
            chkignoreerrors.Checked = TestSeq.IgnoreErrors
            ' The columns must exist before FillTestValueItems adds rows; the combo shows TestID
            ' and stores TestKey.
            TestLUT.Columns.Add("TestKey")
            TestLUT.Columns.Add("TestID")
            colTest.DisplayMember = "TestID"
            colTest.ValueMember = "TestKey"
            FillTestValueItems(TestLUT)
            colTest.DataSource = TestLUT
            CreateEnumDSource(GetType(Result.ResultStats), colStat)
            DoubleBufferedDGV(grdCustResults, True)
            DoubleBufferedDGV(grdVariable, True)
            ' Turned off so binding shows only the designer columns, not one per property.
            grdCustResults.AutoGenerateColumns = False
            grdVariable.AutoGenerateColumns = False
            ' Validating before binding makes the Exists/Used flags that drive the icons current
            ' on first display.
            TestSeq.ValidateCustVars()
            CustVarItemBindingSource.DataSource = TestSeq.CustomVariables
            CustResItemBindingSource.DataSource = TestSeq.CustomResults

            FillTestValueItems(TestLUT)

            EnhVarGrd = New clsGridCopyPaste(grdVariable)
            EngResGrd = New clsGridCopyPaste(grdCustResults)
            ' Removed again in FormClosing so a closed form no longer reacts to test changes.
            AddHandler Quasi.QuasiTestsUpdated, AddressOf notifyTestsUpdated
        Catch ex As Exception
            ExceptionHandler("Load", ex, ErrModId)
        End Try
    End Sub
    Private Sub frmCustomRes_FormClosing(ByVal eventSender As Object, ByVal eventArgs As FormClosingEventArgs) Handles MyBase.FormClosing
        RemoveHandler Quasi.QuasiTestsUpdated, AddressOf notifyTestsUpdated
        ' Closing is the point where the grid edits are registered and stored through TestSeq.
        TestSeq.RegisterMyResults()
        TestSeq.StoreParameters()
    End Sub


    '******************************************************************
    'handles user changing whether to omit results when a variable is missing
    '******************************************************************
    Private Sub chkOmitNoMatch_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOmitNoMatch.CheckedChanged
        TestSeq.CustomResOmitNoMatch = chkOmitNoMatch.Checked
    End Sub

    Private Sub grdVariable_DataError(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles grdVariable.DataError
        ' Handling DataError keeps the grid from showing its default error dialog for a bad cell
        ' value.
        Dim msg As String = e.Exception.Message
    End Sub

    Private Sub grdVariable_EditingControlShowing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles grdVariable.EditingControlShowing
        ' The combo's items are rebuilt each time editing starts, so they follow the current row
        ' and column.
        If (TypeOf e.Control Is dgvEditControl) Then
            Dim cmb As dgvEditControl = CType(e.Control, dgvEditControl)
            If grdVariable.CurrentCell.OwningColumn.DataPropertyName.ToUpper = "VARNAME" Then
                cmb.Items.Clear()
                ' Asc("A") to Asc("Z") is 65 to 90, giving the 26 letters A to Z as variable
                ' names.
                For x As Short = Asc("A") To Asc("Z")
                    cmb.Items.Add(Chr(x))
                Next
            Else
                Try
                    cmb.Items.Clear()
                    Dim rsl As New ArrayList
                    Dim row As clsTestSeqNET.CustVarItem = CType(grdVariable.CurrentRow.DataBoundItem, clsTestSeqNET.CustVarItem)
                    With row
                        ' With an empty TestKey the list stays empty, so the combo offers nothing
                        ' until a test is chosen.
                        If (.TestKey <> "") Then FillResultValueItems(rsl, .TestKey, True, True)
                    End With
                    cmb.Items.AddRange(rsl.ToArray)

                Catch ex As Exception
                    ExceptionHandler("grdVariable ", ex, ErrModId)
                End Try
            End If
            cmb = Nothing
        End If
    End Sub

    Private Sub cmdValidateGrids_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdValidateGrids.Click
        Try
            TestSeq.ValidateCustVars()
            ' ResetBindings(False) redraws the rows so the revalidated Exists/Used icons show,
            ' without rebuilding columns.
            CustVarItemBindingSource.ResetBindings(False)
        Catch ex As Exception
            ExceptionHandler("cmdValidateGrids", ex, ErrModId)
        End Try
    End Sub


    Private Sub grdVariable_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdVariable.CellContentClick

    End Sub

    '*****************************************************************
    'this handles updating various lists if tests change.(add/remove/parameter change)
    '*****************************************************************

    Private Sub notifyTestsUpdated(ByVal TestKeyRemoving As String, ByRef ModulesAffected As Object, ByRef SubTestCol As Object)
        Try
            ' Only an update with no test being removed (empty key) refills the lookup and
            ' refreshes the variable grid.
            If TestKeyRemoving = "" Then
                FillTestValueItems(TestLUT)
                CustVarItemBindingSource.ResetBindings(False)
            End If
        Catch ex As Exception
            ExceptionHandler("NotifyTestsUpdated", ex, ErrModId)
        End Try
    End Sub

End Class

' Edits the stress list of the current test in a grid, one row per stress with its value and an
' enable flag. On load, the saved stress definitions are restored for the current test and decoded
' into a row table that is bound to the grid. The stress column's drop-down is filled from a
' key/text table, and the value editor's list is rebuilt for each row's stress. Value cells are
' checked when the grid is validated. On closing, the rows are encoded back into the stored table
' and saved.
Imports Q97Shared.ErrHandler
Imports Q97Shared.VELVOVOUtil

Public Class frmStress
    Dim enhGrid As clsGridCopyPaste
    Public StressCls As clsStress
    Const ErrModID As String = "frmStress: "
    ''' <summary>
    ''' One row per stress: column 0 is the stress key, column 1 is the value text, and column 2 is
    ''' the enable flag. Its columns are rebuilt on every load, and it is encoded back into the
    ''' stored table on closing.
    ''' </summary>
    Dim HumanReadableStressList As New DataTable
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        InitializeComponent()
        ' The grid shows only its designer-defined columns instead of creating one for each column
        ' of the bound table.
        grdStress.AutoGenerateColumns = False
        DoubleBufferedDGV(grdStress, True)

    End Sub
    Private Sub frmStress_Load(eventSender As Object, eventArgs As EventArgs) Handles Me.Load

        ' rebuild standard stress columns
        HumanReadableStressList.Columns.Clear()
        With HumanReadableStressList.Columns
            ' The handlers below read item 0 as the stress key and item 1 as the value, so this
            ' column order must not change.
            .Add("Stress", GetType(System.Int16))
            .Add("Value", GetType(System.String))
            .Add("Enable", GetType(System.Boolean))
        End With

        ' initialize stress list combo boxes
        Try
            Dim stressTbl As New DataTable
            stressTbl.Columns.Add("Key", GetType(System.Int16))
            stressTbl.Columns.Add("Value", GetType(System.String))
            colStress.ValueMember = "Key"
            colStress.DisplayMember = "Value"


            ' With no stress object, the grid is bound to an empty table and the title stays
            ' unchanged.
            If Not (StressCls Is Nothing) Then
                ' set up the dialog form
                Me.Text = StressCls.ID & " Option Menu"

                ' get the stress list 
                StressCls.RestoreParameters(gModMain.CurTestNet.TestID, 0)

                ' convert the saved stress definitions to row organized human readable table for the combo box list
                CustomStress.DecodeStress(StressCls.StressList.Table, HumanReadableStressList)

            End If
            ' fill the stress dropdown list once
            FillStressItemsNew(stressTbl, True)

            ' The combo column's key/text source is set before the grid is bound, so each stress
            ' key already has display text when the rows arrive.
            colStress.DataSource = stressTbl
            grdStress.DataSource = HumanReadableStressList
            enhGrid = New clsGridCopyPaste(grdStress)

        Catch ex As Exception
            ExceptionHandler("Form_Load ", ex, ErrModID)
        End Try
    End Sub
    Sub FillStressItems()
        ' fill the list once
        FillStressItemsNew(colStress.Items, True)
    End Sub
    Private Sub frmStress_FormClosing(eventSender As Object, eventArgs As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Moving focus off the grid and ending the edit commits any pending cell value, so
            ' Validate below runs the value check on it.
            lblStressDescription.Focus()
            grdStress.EndEdit()
            ' A value that fails validation keeps the form open.
            If eventArgs.Cancel OrElse Not Me.Validate() Then
                eventArgs.Cancel = True
                Exit Sub
            End If
            ' Without a stress object there is nothing to encode or save.
            If StressCls Is Nothing Then Exit Sub

            ' convert our human readable list format to the database native format
            CustomStress.EncodeStress(HumanReadableStressList, StressCls.StressList.Table)
            StressCls.StoreParameters()
            gModMain.CurTestNet.RefreshLogHeader = True
        Catch ex As Exception
            ExceptionHandler("frmStress:QueryUnload", ex, ErrModID)
        End Try
    End Sub
    Private Sub grdStress_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles grdStress.CellValueChanged
        ' Only a change in the stress column alters which description applies. The current row is
        ' used, on the assumption that it is the edited row.
        If (e.RowIndex >= 0) And (e.ColumnIndex = 0) Then
            If grdStress.CurrentRow.DataBoundItem Is Nothing Then Exit Sub
            With grdStress.CurrentRow
                lblStressDescription.Text = StressDescription(.DataBoundItem.item(0), StressCls)
            End With
        End If
    End Sub
    Private Sub grdStress_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles grdStress.DataError
        Dim [csng] = e.Exception.Message

    End Sub
    Private Sub grdStress_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles grdStress.EditingControlShowing
        If TypeOf e.Control Is dgvEditControl Then

            ' update our combo list 
            Dim lst As New ArrayList()
            ' The editor's list depends on the row's stress key, so it is refilled each time the
            ' editor opens. The DropDown style also lets a value be typed that is not in the list.
            If grdStress.CurrentRow.DataBoundItem IsNot Nothing Then
                With grdStress.CurrentRow
                    FillStressSelection(lst, .DataBoundItem.Item(0))
                    Dim box As dgvEditControl = CType(e.Control, dgvEditControl)
                    box.Items.Clear()
                    box.Items.AddRange(lst.ToArray())
                    box.DropDownStyle = ComboBoxStyle.DropDown
                End With
            End If
        End If

    End Sub

    Private Sub grdStress_Validating(sender As Object, e As CancelEventArgs) Handles grdStress.Validating
        Try
            ' Only the value column is checked. A row with no bound item, such as the new-row
            ' placeholder, is skipped.
            If (grdStress.CurrentCell IsNot Nothing) AndAlso (grdStress.CurrentCell.ColumnIndex = 1) AndAlso (grdStress.CurrentRow.DataBoundItem IsNot Nothing) Then
                Dim sdr As DataRow = grdStress.CurrentRow.DataBoundItem.row
                If IsDBNull(sdr(0)) Or IsDBNull(sdr(1)) Then
                    gUserMsgBox("Cannot leave field empty.", MsgBoxStyle.OkOnly, My.Application.Info.Title, 0)
                    e.Cancel = True
                Else
                    Dim stressItem As Int16 = CType(sdr(0), Int16)
                    Dim StressParam As String = CType(sdr(1), String)
                    If StressParam = "" Then
                        gUserMsgBox("Cannot leave field empty.", MsgBoxStyle.OkOnly, My.Application.Info.Title, 0)
                        e.Cancel = True
                    Else

                        ' Cancelling keeps focus in the cell. During closing, this failed
                        ' validation makes Validate return False, which keeps the form open.
                        e.Cancel = Not StressCls.ValidateStressParameter(stressItem, StressParam)
                    End If
                    grdStress.Text = StressParam
                End If
            End If
        Catch ex As Exception
            ExceptionHandler("grdStress:BeforeUpdate", ex, ErrModID)
        End Try
    End Sub

    Private Sub grdStress_CurrentCellChanged(sender As Object, e As EventArgs) Handles grdStress.CurrentCellChanged
        Try
            ' The label is cleared first so that a row with no bound item shows no stale
            ' description.
            lblStressDescription.Text = ""
            If (grdStress.CurrentRow Is Nothing) Then Exit Sub
            If grdStress.CurrentRow.DataBoundItem Is Nothing Then Exit Sub
            With grdStress.CurrentRow
                lblStressDescription.Text = StressDescription(.DataBoundItem.item(0), StressCls)
            End With
        Catch ex As Exception
        End Try
    End Sub
End Class

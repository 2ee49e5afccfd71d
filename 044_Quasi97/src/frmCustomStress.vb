''' <summary>
''' Lets the user choose a custom stress from a list, edit its entries in a grid and tick which
''' stresses are enabled. The chosen stress's table is decoded into HumanReadableStressList, which
''' the grid binds to. Changing the list selection, or closing the form, first encodes the grid rows
''' back into the stress that was showing. Load builds the list and table columns, selects item 0
''' and then calls myActivate, which rebinds the grid. Activate hands myActivate to outside callers,
''' and closing saves the ticks and calls CustomStress.StoreParameters.
''' </summary>
Public Class frmCustomStress
    Private Const ErrModID As String = "frmCustomStress: "
    Private SelectedStress As clsStress
    ''' <summary>
    ''' Holds the editable Stress, Value and Enable rows for whichever stress is SelectedStress.
    ''' DecodeStress fills it and EncodeStress reads it back, and its columns are added once in
    ''' Load.
    ''' </summary>
    Private HumanReadableStressList As New DataTable
    Public Property Activate As MethodInvoker = AddressOf myActivate
    Private enhGrid As clsGridCopyPaste

    Private Sub DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles grdStress.DataError
        ' Cancelling stops the grid from raising its own error for a bad cell value, such as a
        ' value that is not among the combo column's items.
        e.Cancel = True
    End Sub

    Private Sub grdStress_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdStress.RowEnter
        Try
            ' Skips any grid row that is outside the bound table, so only real rows get a
            ' description.
            If (e.RowIndex >= 0) And (e.RowIndex < HumanReadableStressList.Rows.Count) Then
                lblStressDescription.Text = StressDescription(CType(grdStress.Rows(e.RowIndex).Cells(0).Value, Short), SelectedStress)
            End If

        Catch ex As Exception

            ExceptionHandler("rowenter", ex, ErrModID)
        End Try
    End Sub

    Private Sub grdStress_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles grdStress.EditingControlShowing
        ' Refills the drop-down from the stress code in column 0 of the row's bound data, so each
        ' row offers only the values for its own stress. If that read fails, the edit is ended and
        ' the combo is left empty.
        If TypeOf e.Control Is dgvEditControl Then
            Dim stressvalues As System.Collections.ArrayList = New System.Collections.ArrayList
            Try
                FillStressSelection(stressvalues, CShort(DirectCast(grdStress.Rows(grdStress.CurrentCell.RowIndex).DataBoundItem, DataRowView)(0)))
            Catch
                grdStress.EndEdit()
            End Try

            Dim cb As dgvEditControl = CType(e.Control, dgvEditControl)
            cb.Items.Clear()
            cb.Items.AddRange(stressvalues.ToArray)
            ' DropDown style lets the user type a value that is not in the list.
            cb.DropDownStyle = ComboBoxStyle.DropDown
        End If
    End Sub

    Private Sub chkWriteOffAfterStress_checkedchanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkWriteOffAfterStress.CheckedChanged
        SysParams.WriteOffAfterStress = chkWriteOffAfterStress.Checked
        ' Reads the value back, so the checkbox shows whatever SysParams actually kept.
        chkWriteOffAfterStress.Checked = SysParams.WriteOffAfterStress
    End Sub

    Private Sub frmCustomStress_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Call StoreCustomStress()
    End Sub

    ''' <summary>
    ''' Rebuilds the stress lookup column before binding. If SelectedStress is Nothing, the
    ''' resulting exception goes to ExceptionHandler.
    ''' </summary>
    Private Sub myActivate()
        Try

            ConnectColStress()
            CustomStress.DecodeStress(SelectedStress.StressList.Table, HumanReadableStressList)
            grdStress.DataSource = HumanReadableStressList
            DGVRebind(grdStress)
        Catch ex As Exception
            ExceptionHandler("myActivate", ex, ErrModID)
        End Try

    End Sub
    Private Sub frmCustomStress_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Call ShowCustomSress()

            With HumanReadableStressList.Columns
                .Add("Stress", GetType(Short))
                .Add("Value", GetType(String))
                .Add("Enable", GetType(Boolean))
            End With

            ConnectColStress()

            HumanReadableStressList.Rows.Clear()

            ' If slot 0 holds no stress, SelectedStress stays Nothing.
            If CustomStress.GetStress(0) IsNot Nothing Then
                SelectedStress = CustomStress.GetStress(0)
            End If

            chkWriteOffAfterStress.Checked = SysParams.WriteOffAfterStress

            If lstCustomStress.Items.Count > 0 Then
                ' Selecting item 0 raises SelectedIndexChanged. Because SelectedStress is already
                ' GetStress(0), the handler skips decoding and myActivate does it instead.
                lstCustomStress.Items(0).Focused = True
                lstCustomStress.Items(0).Selected = True
            End If

            enhGrid = New clsGridCopyPaste(grdStress)
            myActivate()
        Catch ex As Exception

            Call ExceptionHandler("Load", ex, ErrModID)
        End Try
    End Sub

    Public Sub ShowCustomSress()
        Dim i As Short


        ' The list is filled only once. The loop runs to MAXCUSTOMSTRESSITEM inclusive, so there
        ' are MAXCUSTOMSTRESSITEM + 1 items, each using its name as both key and text.
        If lstCustomStress.Items.Count <= 0 Then
            lstCustomStress.Items.Clear()
            For i = 0 To CustomStress.MAXCUSTOMSTRESSITEM
                lstCustomStress.Items.Insert(i, CustomStress.GetName(i), CustomStress.GetName(i), "")
                lstCustomStress.Items.Item(i).Checked = CustomStress.Item(i)
            Next
            lstCustomStress.View = View.List
        End If
    End Sub
    Sub StoreCustomStress()

        Dim i As Short
        ' Saves grid edits into the current stress before anything is stored.
        If (SelectedStress IsNot Nothing) AndAlso (HumanReadableStressList IsNot Nothing) Then
            Call CustomStress.EncodeStress(HumanReadableStressList, SelectedStress.StressList.Table)
        End If

        ' Copies the ticks by position, which relies on the list order matching the CustomStress
        ' indices used in ShowCustomSress.
        For i = 0 To CShort(lstCustomStress.Items.Count - 1)
            CustomStress.Item(i) = lstCustomStress.Items.Item(i).Checked
        Next
        Call CustomStress.StoreParameters()
    End Sub
    Public Sub New()
        MyBase.New
        InitializeComponent()
        DoubleBufferedDGV(grdStress, True)
        ' The grid shows only the columns defined in the designer.
        grdStress.AutoGenerateColumns = False

    End Sub


    Private Sub lstCustomStress_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstCustomStress.SelectedIndexChanged

        If lstCustomStress.SelectedIndices.Count = 0 Then
            Exit Sub
        End If

        Try
            Dim idx As Short = CShort(lstCustomStress.SelectedIndices.Item(0))
            ' Compares references, so selecting the stress already shown does nothing and unsaved
            ' grid rows are kept.
            If SelectedStress IsNot CustomStress.GetStress(idx) Then

                If SelectedStress IsNot Nothing Then
                    ' Must run before SelectedStress changes, or the edits would be written into
                    ' the newly chosen stress.
                    CustomStress.EncodeStress(HumanReadableStressList, SelectedStress.StressList.Table)
                End If

                SelectedStress = CustomStress.GetStress(idx)

                ' If the new slot is empty, the grid keeps the previous rows, and the next switch
                ' will not encode them anywhere.
                If SelectedStress IsNot Nothing Then
                    CustomStress.DecodeStress(SelectedStress.StressList.Table, HumanReadableStressList)
                    ConnectColStress()
                    grdStress.DataSource = HumanReadableStressList
                End If
                DGVRebind(grdStress)
            End If
        Catch ex As Exception

            ExceptionHandler("lstCustomStress ", ex, ErrModID)
        End Try

    End Sub

    Private Sub grdStress_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles grdStress.CellValidated
        ' Only a change in the stress column updates the description.
        If e.ColumnIndex = 0 Then 'stress selected
            Try
                If (e.RowIndex >= 0) And (e.RowIndex < HumanReadableStressList.Rows.Count) Then
                    lblStressDescription.Text = StressDescription(CType(grdStress.Rows(e.RowIndex).Cells(0).Value, Short), SelectedStress)
                End If

            Catch ex As Exception

                ExceptionHandler("rowenter", ex, ErrModID)
            End Try
        End If

    End Sub

    Private Sub ConnectColStress()
        ' Builds a new lookup table of short stress codes and display text each time, filled by
        ' FillStressItemsNew with True.
        Dim stresslist As New DataTable
        stresslist.Columns.Add("Key", GetType(Short))
        stresslist.Columns.Add("Value", GetType(String))
        Me.colStressParam.ValueMember = "Key"
        Me.colStressParam.DisplayMember = "Value"
        Call FillStressItemsNew(stresslist, True)
        colStressParam.DataSource = stresslist
    End Sub

End Class

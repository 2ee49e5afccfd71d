''' <summary>
''' A user control that edits a clsIterator's list of multiplexer channel states in a grid, hosted
''' on a tab of a results TabControl. ShowDataObj builds it, replacing any control on the fifth tab,
''' assigns dataObj, then binds the grid to CHList while ReadyNewMux is false, so AddingNew supplies
''' no objects during setup. Load fills the two lookup columns from the data object's label arrays.
''' Done removes the tab and disposes the control, and disposal stores the parameters.
''' </summary>
Public Class ucIterator
    Public dataObj As clsIterator
    Private Const ErrModID As String = "ucIterator"

    Private Sub btnDone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDone.Click
        ' Assumes the control sits directly on a TabPage inside a TabControl, otherwise the casts
        ' throw.
        Dim tabPa As TabPage = DirectCast(Me.Parent, TabPage)
        DirectCast(tabPa.Parent, TabControl).TabPages.Remove(tabPa)
        Me.Dispose()
    End Sub

    Private Sub ucIterator_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Skips storing when no data object was ever assigned.
        If dataObj IsNot Nothing Then
            dataObj.StoreParameters()
            dataObj = Nothing
        End If
    End Sub

    Private Sub ucIterator_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Dim dt As New DataTable
            dt.Columns.Add("Disp", GetType(String))
            dt.Columns.Add("Value", GetType(Int16))
            Dim lbls() As String = dataObj.GetMuxPosLabels
            ' Each label's array index becomes its value, so the third label stores 2.
            For row As Int16 = 0 To lbls.Length - 1 Step 1
                dt.Rows.Add(lbls(row), row)
            Next

            lbls = dataObj.GetMuxNegLabels
            Dim dt2 As New DataTable
            dt2.Columns.Add("Disp", GetType(String))
            dt2.Columns.Add("Value", GetType(Int16))
            For row As Int16 = 0 To lbls.Length - 1 Step 1
                dt2.Rows.Add(lbls(row), row)
            Next

            With VPosDataGridViewTextBoxColumn
                .DisplayMember = "Disp"
                .ValueMember = "Value"
                .DataSource = dt

            End With
            With VNegDataGridViewTextBoxColumn
                .DisplayMember = "Disp"
                .ValueMember = "Value"
                .DataSource = dt2

            End With

        Catch ex As Exception
            ExceptionHandler("Load", ex, ErrModID)
        End Try
    End Sub
    Public Shared Sub ShowDataObj(ByVal ownerTBResults As TabControl, ByRef ucIT As ucIterator, ByVal dobj As clsIterator)

        Dim tab As TabPage

        dobj.ReadyNewMux = False
        ' When a fifth tab exists, its first control is disposed before the tab is removed, which
        ' stores that control's parameters.
        If ownerTBResults.TabPages.Count >= 5 Then
            ucIT = DirectCast(ownerTBResults.TabPages(4).Controls(0), ucIterator)
            If ucIT IsNot Nothing Then ucIT.Dispose()
            ownerTBResults.TabPages.RemoveAt(4)
        End If
        Dim ctrls As System.Windows.Forms.Control.ControlCollection
        tab = New TabPage
        ' Clamping to 4 appends the tab when fewer than four exist, e.g. with three tabs it goes
        ' at index 3.
        ownerTBResults.TabPages.Insert(Math.Min(4, ownerTBResults.TabPages.Count), tab)
        tab.Text = "multi-channel"
        ctrls = tab.Controls
        ucIT = New ucIterator

        ' Set before the control is added, so Load finds it.
        ucIT.dataObj = dobj
        ctrls.Add(ucIT)
        ctrls(0).Dock = DockStyle.Fill
        ctrls(0).BringToFront()
        ownerTBResults.SelectedTab = tab

        ucIT.ClsMuxStateBindingSource.DataSource = dobj.CHList
        dobj.ReadyNewMux = True
    End Sub

    Private Sub grdMultiChan_DataError(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles grdMultiChan.DataError
        ' Cancelling drops the failing cell operation instead of letting the grid report the
        ' error.
        e.Cancel = True
    End Sub

    Private Sub grdMultiChan_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles grdMultiChan.EditingControlShowing
        Dim dgv As DataGridView = DirectCast(sender, DataGridView)

        ' Only the Range column's editor is refilled, with five entries for indexes 0 to 4, each
        ' time editing starts.
        If dgv IsNot Nothing AndAlso dgv.CurrentCell IsNot Nothing AndAlso dgv.CurrentCell.OwningColumn Is RangeDataGridViewTextBoxColumn Then
            Dim cb As Quasi97.dgvEditControl = DirectCast(e.Control, Quasi97.dgvEditControl)
            cb.Items.Clear()
            For i As Int16 = 0 To 4
                cb.Items.Add(clsMuxState.RevLookupGainSelect(i))
            Next
            cb = Nothing
        End If

    End Sub

    Private Sub btnGetCurrent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetCurrent.Click
        Try
            ' The grid row index must match the CHList position; with no current row the error
            ' goes to the handler.
            dataObj.settoCurrent(dataObj.CHList(grdMultiChan.CurrentRow.Index))
            ' False refreshes values only, so edits made by settoCurrent appear without rebuilding
            ' columns.
            ClsMuxStateBindingSource.ResetBindings(False)
        Catch ex As Exception
            ExceptionHandler("getCurrent", ex, ErrModID)
        End Try
    End Sub

    Private Sub ClsMuxStateBindingSource_AddingNew(ByVal sender As Object, ByVal e As System.ComponentModel.AddingNewEventArgs) Handles ClsMuxStateBindingSource.AddingNew
        ' While ReadyNewMux is false, NewObject stays unset.
        If dataObj.ReadyNewMux Then e.NewObject = dataObj.InstObj()
    End Sub
End Class

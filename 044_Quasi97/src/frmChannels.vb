' Edits the channel manager's custom channels. The upper grid is bound to ChanMan.CustomChannels.
' Selecting a row rebinds the property grid to that channel's chanProps, rebuilds one button per
' action found on the base channel object, and lists that object's interfaces. Changing a
' channel's base name re-initializes it from the matching base channel and then reruns the same
' refresh path. The expert and highlight checkboxes drive row colours, read-only state and button
' enablement, and ChanMan stores the parameters when the form closes.
Imports Q97Shared

Public Class frmChannels

    Private Const ErrMoDID As String = "frmChannels"

    Private Sub grdChannels_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdChannels.CellEndEdit
        ' The base name typed or picked in the cell is looked up by CHName; Find yields Nothing
        ' when no base channel has that name, and InitFromBase receives whatever Find returns.
        If grdChannels.Columns(e.ColumnIndex) Is colBaseChans Then
            Dim c As clsChannelManager.CustomChannel = grdChannels.CurrentRow.DataBoundItem
            c.InitFromBase(ChanMan.BaseChannels.Find(Function(o) o.CHName = c.BaseChanStr))
            ' Calling the selection handler directly reloads the property grid, action buttons and
            ' interface list for the new base, since the current cell itself has not moved.
            grdChannels_CurrentCellChanged(grdChannels, New System.EventArgs)
        End If
    End Sub

    Private Sub grdChannels_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdChannels.CurrentCellChanged
        Dim grd As DataGridView = sender

        If grd.CurrentCell IsNot Nothing Then
            ' Indexing CustomChannels by grid row index relies on the grid being bound to a
            ' BindingList that wraps this same list, so row order and list order match.
            Dim c As clsChannelManager.CustomChannel = ChanMan.CustomChannels(grd.CurrentCell.RowIndex)
            grdProps.AutoGenerateColumns = False
            ' A fresh BindingList over c.chanProps is bound on each selection, so edits in the
            ' property grid land directly in the selected channel's list.
            grdProps.DataSource = New System.ComponentModel.BindingList(Of DiscoveredAPI)(c.chanProps)

            If c.Base IsNot Nothing Then
                ExploreActions()
                ExploreInterfaces(c.Base.ObjPTR)
                ' Refreshes grdProps so expert greying and default highlighting are repainted for
                ' the newly bound rows.
                chkExpert_CheckedChanged(Nothing, New EventArgs)
            Else
                ExploreActions()
                ExploreInterfaces(Nothing)
            End If
        End If
    End Sub

    Private Sub grdProps_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles grdProps.DataError, grdChannels.DataError
        ' Bad values in either grid are cancelled quietly instead of raising the grid's default
        ' error dialog.
        e.Cancel = True
    End Sub

    Private Sub ChannelForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            grdChannels.AutoGenerateColumns = False
            ' Rows the user adds through the grid are added to ChanMan.CustomChannels itself,
            ' because the BindingList wraps that list.
            grdChannels.DataSource = New System.ComponentModel.BindingList(Of clsChannelManager.CustomChannel)(ChanMan.CustomChannels)
            grdProps.AutoGenerateColumns = False
        Catch ex As Exception
            ExceptionHandler("Load", ex, ErrMoDID)
        End Try

    End Sub


    Private Sub grdProps_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles grdProps.EditingControlShowing
        Dim c As clsChannelManager.CustomChannel = grdChannels.CurrentRow.DataBoundItem
        ' The property row index is used directly into c.chanProps, the list that grdProps is
        ' bound to.
        Dim P As DiscoveredAPI = c.chanProps(grdProps.CurrentRow.Index)

        'configure the drop down box on the value field to reflect the allowed values
        Dim thiscontrol As dgvEditControl = e.Control
        ' The grid reuses its editing control between cells, so items left over from the previous
        ' cell must be cleared.
        thiscontrol.Items.Clear()

        If CType(P.memInfo, Reflection.PropertyInfo).PropertyType Is GetType(Boolean) Then
            thiscontrol.Items.Add("True")
            thiscontrol.Items.Add("False")
        Else
            ' A fixed list is used only when limits apply and LimitsDisp has at least two entries
            ' (UBound above 0). For example, a single display entry gives UBound 0 and leaves free
            ' typing. Or and And evaluate all operands, so uAPI and its arrays must not be Nothing
            ' here.
            If (P.uAPI.isStrictLimit Or P.uAPI.LimitsVals.Length > 0) And (UBound(P.uAPI.LimitsDisp) > 0) Then
                thiscontrol.DropDownStyle = ComboBoxStyle.DropDownList
            Else
                thiscontrol.DropDownStyle = ComboBoxStyle.DropDown
            End If

            For Each tri As String In P.uAPI.LimitsDisp
                ' Display entries starting with an underscore are kept out of the choices.
                If Not tri.StartsWith("_") Then
                    thiscontrol.Items.Add(tri)
                End If
            Next
        End If

    End Sub

    Private Sub ExploreActions()
        'finds all functions with no parameters and lets one trigger these functions on the deferent channels

        If grdChannels.CurrentCell Is Nothing Then Exit Sub
        Dim c As clsChannelManager.CustomChannel = ChanMan.CustomChannels(grdChannels.CurrentCell.RowIndex)

        ' The panel is cleared before the base checks, so a channel without a base object shows no
        ' buttons.
        fp1.Controls.Clear()
        If c.Base Is Nothing Then Exit Sub
        If c.Base.ObjPTR Is Nothing Then Exit Sub

        Dim Mch = c.Base.objPtr
        Dim apl As New APIList
        ' Members are explored on the runtime type of the base object, and only entries flagged
        ' isAction become buttons.
        apl.ExploreMembers(Mch.GetType, "")

        For i As Integer = 0 To apl.APIs.Count - 1
            Dim tAPI = apl.APIs(i)
            If Not tAPI.isAction Then Continue For

            ' Binding the object to each entry lets the click handler invoke it without knowing
            ' which channel is selected.
            tAPI.objPTR = Mch

            Dim t As New Button
            t.Text = tAPI.CallingPath
            t.Tag = tAPI
            t.AutoSize = True

            ' Expert actions stay disabled until the expert box is ticked; this is re-evaluated on
            ' each rebuild.
            t.Enabled = chkExpert.Checked Or Not tAPI.uAPI.Expert

            AddHandler t.Click, AddressOf genericActionClick
            fp1.Controls.Add(t)

        Next
    End Sub

    Private Sub genericActionClick(ByVal sender As Object, ByVal e As EventArgs)
        ' The button's Tag carries the DiscoveredAPI set up in ExploreActions, already pointing at
        ' its target object.
        Dim Ap As DiscoveredAPI = CType(sender, Button).Tag
        Ap.InvokeAction(Ap.objPTR)
    End Sub

    Private Sub ExploreInterfaces(ByVal obj As Object)
        lstInterfaces.Items.Clear()
        If obj Is Nothing Then Exit Sub
        ' For an object with no interfaces, UBound returns -1 and the loop does not run.
        Dim ti() As Type = obj.GetType.GetInterfaces
        For i As Integer = 0 To UBound(ti)
            lstInterfaces.Items.Add(ti(i).Name)
        Next
    End Sub


    Private Sub grdChannels_UserAddedRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles grdChannels.UserAddedRow
        ' The added channel is that of the current row: Mono passes the next new row here, and raises
        ' this also when the grid is made, with no channel behind the row.
        Dim c As clsChannelManager.CustomChannel = grdChannels.CurrentRow.DataBoundItem
        If c Is Nothing Then Exit Sub
        c.InitFromBase(ChanMan.BaseChannels.Find(Function(o) o.CHName = c.BaseChanStr))
        grdChannels_CurrentCellChanged(grdChannels, New System.EventArgs)
    End Sub

    Private Sub frmChannels_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Custom channel parameters are persisted each time the form closes.
        Quasi97.ChanMan.StoreParameters()
    End Sub

    ''' <summary>
    ''' Both checkboxes share this handler: Refresh re-runs CellFormatting for every row, and the
    ''' rebuild re-applies button enablement.
    ''' </summary>
    Private Sub chkExpert_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkExpert.CheckedChanged, chkHighLight.CheckedChanged
        grdProps.Refresh()
        ExploreActions()
    End Sub

    Private Sub grdProps_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdProps.CellContentClick
        Try
            Dim I As DiscoveredAPI = grdProps.CurrentRow.DataBoundItem

            ' Reset applies only to rows left editable by grdProps_CurrentCellChanged, so unknown
            ' or locked expert rows keep their values.
            If CType(sender, DataGridView).Columns(e.ColumnIndex) Is colReset And Not grdProps.CurrentRow.ReadOnly Then
                I.PropValue = I.DefaultValue
                ' Invalidating the row repaints it so the changed-from-default highlight clears.
                grdProps.InvalidateRow(e.RowIndex)
            End If
        Catch ex As Exception
            ExceptionHandler("grdProps_CellContentClick", ex, ErrMoDID)
        End Try
    End Sub

    Private Sub grdProps_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles grdProps.CellFormatting
        Dim I As DiscoveredAPI = grdProps.Rows(e.RowIndex).DataBoundItem
        ' A value that differs from its default is tinted only while highlighting is on; uAPI is
        ' read only after this test.
        If I.PropValue <> I.DefaultValue And chkHighLight.Checked Then
            e.CellStyle.BackColor = SystemColors.Info
        Else
            e.CellStyle.BackColor = SystemColors.Window
        End If

        ' Rows without a uAPI are shaded as workspace, and this overrides the highlight colour set
        ' above.
        If I.uAPI Is Nothing Then
            e.CellStyle.ForeColor = SystemColors.ControlText
            e.CellStyle.BackColor = SystemColors.AppWorkspace
        ElseIf (I.uAPI.Expert) And Not chkExpert.Checked Then
            e.CellStyle.ForeColor = SystemColors.GrayText
        Else
            e.CellStyle.ForeColor = SystemColors.ControlText
        End If

        ' A flat reset button marks rows where a reset would be ignored (Mono's button cells refuse
        ' the popup style).
        If grdProps.Columns(e.ColumnIndex) Is colReset Then
            If I.uAPI Is Nothing Then
                CType(grdProps.Rows(e.RowIndex).Cells(e.ColumnIndex), DataGridViewButtonCell).FlatStyle = FlatStyle.Flat
            ElseIf (Not chkExpert.Checked And I.uAPI.Expert) Then
                CType(grdProps.Rows(e.RowIndex).Cells(e.ColumnIndex), DataGridViewButtonCell).FlatStyle = FlatStyle.Flat
            Else
                CType(grdProps.Rows(e.RowIndex).Cells(e.ColumnIndex), DataGridViewButtonCell).FlatStyle = FlatStyle.Standard
            End If
        End If
    End Sub

    Private Sub grdProps_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdProps.CurrentCellChanged
        If grdProps.CurrentCell Is Nothing Then Exit Sub
        Dim r As Integer = grdProps.CurrentCell.RowIndex

        Dim p As DiscoveredAPI = grdProps.CurrentCell.OwningRow.DataBoundItem

        ' OrElse stops at unknown fields, so uAPI is not read for them; otherwise an expert row is
        ' locked until expert mode is ticked.
        If p.UnknownField OrElse (p.uAPI.Expert And Not chkExpert.Checked) Then
            grdProps.Rows(r).ReadOnly = True
        Else
            grdProps.Rows(r).ReadOnly = False
        End If
    End Sub

    Private Sub grdProps_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdProps.CellEndEdit
        ' Repaints the edited row so its highlight reflects the new value at once.
        grdProps.InvalidateRow(e.RowIndex)
    End Sub

    Private Sub cmdRemoveUnknowns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveUnknowns.Click
        If RootMsgBox("This will remove properties that were not detected during initialization for this channel. Note that these properties might exist in another preamp or tester config selection used by this setup. Are you sure you want to remove unknown fields?", MsgBoxStyle.YesNo, "Quasi97") = Windows.Forms.DialogResult.Yes Then
            Dim c As clsChannelManager.CustomChannel = grdChannels.CurrentRow.DataBoundItem
            Dim i As Integer = 0
            ' The index advances only when nothing is removed, because RemoveAt shifts later items
            ' down. For example, with [unknown, unknown, known], i stays 0 for two removals and
            ' then steps past the known item to end at 1.
            Do While i < c.chanProps.Count
                If c.chanProps(i).UnknownField Then
                    c.chanProps.RemoveAt(i)
                Else
                    i += 1
                End If
            Loop
            ' Rebinds the property grid, which holds its own BindingList built before the
            ' removals.
            grdChannels_CurrentCellChanged(grdChannels, New System.EventArgs)
        End If
    End Sub

    Private Sub grdChannels_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles grdChannels.EditingControlShowing
        ' Only the base-channel column is filled, with one entry per base channel name, in base
        ' list order.
        If (grdChannels.Columns(grdChannels.CurrentCell.ColumnIndex) Is colBaseChans) Then
            Dim thiscontrol As dgvEditControl = e.Control
            thiscontrol.Items.Clear()

            For i As Integer = 0 To ChanMan.BaseChannels.Count - 1
                thiscontrol.Items.Add(ChanMan.BaseChannels(i).CHName)
            Next

        End If
    End Sub

    Private Sub grdChannels_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles grdChannels.CellFormatting
        Dim c As clsChannelManager.CustomChannel = grdChannels.Rows(e.RowIndex).DataBoundItem
        If c IsNot Nothing Then
            ' Channels whose base is flagged unknown are shaded so they stand out in the list.
            If c.BaseUnknown Then
                e.CellStyle.BackColor = SystemColors.AppWorkspace
            Else
                e.CellStyle.BackColor = SystemColors.Window
            End If
        End If
    End Sub

    Private Sub cmdAddMissing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddMissing.Click
        'This function checks the channels list, the base channel definitions and adds any missing channel in the list
        'Essentially it is the exact opposite of "remove unknown fields"
        Try
            ChanMan.CreateDefaultChannelList()
            ' A new BindingList is bound because changes made to the underlying list directly
            ' raise no list-change events, so the old binding would not show the added channels.
            grdChannels.DataSource = New System.ComponentModel.BindingList(Of clsChannelManager.CustomChannel)(ChanMan.CustomChannels)
        Catch ex As Exception
            ExceptionHandler("AddMissingChannels", ex, ErrMoDID)
        End Try
    End Sub

End Class

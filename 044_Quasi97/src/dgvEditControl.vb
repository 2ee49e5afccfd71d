''' <summary>
''' Acts as the combo box editing control for clsDGVSuggestColumn cells, using DropDown style so
''' free text can be typed, with autocomplete off. It pushes edits to the grid by marking the cell
''' dirty on validation and when text is typed in the new row. It commits when Return is pressed or
''' an item is picked, except while the cell is still filling in the control's text.
''' </summary>
Public Class dgvEditControl : Inherits DataGridViewComboBoxEditingControl


    Public Sub New()
        Me.DropDownStyle = ComboBoxStyle.DropDown
        MyBase.AutoCompleteMode = AutoCompleteMode.None
    End Sub

    Protected Overrides Sub OnValidating(e As System.ComponentModel.CancelEventArgs)
        MyBase.OnValidating(e)
        ' Marks the cell dirty after validation so that typed text is committed even when no list
        ' item was chosen.
        EditingControlDataGridView.NotifyCurrentCellDirty(True)
    End Sub

    Protected Overrides Sub OnTextChanged(e As System.EventArgs)
        ' The last row is the grid's new-row placeholder only when AllowUserToAddRows is set. In
        ' that row the base text handling is skipped, and only non-empty text marks the cell
        ' dirty.
        If EditingControlRowIndex = EditingControlDataGridView.Rows.Count - 1 And EditingControlDataGridView.AllowUserToAddRows = True Then
            If Text <> "" Then
                EditingControlDataGridView.NotifyCurrentCellDirty(True)            'this repairs autoaddrow
            End If
        Else
            MyBase.OnTextChanged(e)
        End If

    End Sub


    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, keyData As System.Windows.Forms.Keys) As Boolean
        Dim rt As Boolean

        If keyData = Keys.Return Then
            ' In the new row, Return commits and then is handled as Tab, moving on so the added
            ' row is kept.
            If EditingControlRowIndex = EditingControlDataGridView.Rows.Count - 1 And EditingControlDataGridView.AllowUserToAddRows = True Then
                EditingControlDataGridView.EndEdit(DataGridViewDataErrorContexts.CurrentCellChange)
                rt = MyBase.ProcessCmdKey(msg, Keys.Tab)
            Else
                EditingControlDataGridView.NotifyCurrentCellDirty(True)
                EditingControlDataGridView.EndEdit(DataGridViewDataErrorContexts.CurrentCellChange)
                ' Returning True consumes Return, so the grid does not also move the current cell.
                rt = True
            End If
        Else
            rt = MyBase.ProcessCmdKey(msg, keyData)
        End If

        Return rt

    End Function

    Protected Overrides Sub OnVisibleChanged(e As System.EventArgs)
        MyBase.OnVisibleChanged(e)

    End Sub

    Protected Overrides Sub OnSelectedIndexChanged(e As System.EventArgs)
        MyBase.OnSelectedIndexChanged(e)
        ' A selection change made while dgvCell is setting the initial text is not committed; only
        ' later picks end the edit.
        If DirectCast(EditingControlDataGridView.CurrentCell, clsDGVSuggestColumn.dgvCell).StartingEditControl = False Then
            EditingControlDataGridView.EndEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub

End Class

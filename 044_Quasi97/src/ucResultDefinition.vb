' A user control that edits the results definition held in ownerObj, with one grid for native
' results and one for user results. Load restores the owner's parameters and then binds both lists
' to the grids, and Dispose commits open edits and stores the parameters. Reset acts only on the
' visible tab. Selecting or double-clicking a row shows the result type's description in a label.
' The user grid's type editor lists the owner's result type keys, and validation keeps focus in
' that grid until the current row has a name and an accepted parameter.
Option Strict On
Option Explicit On
Imports System.ComponentModel

Public Class ucResultDefinition
    Private Const ErrModID As String = "frmResultsDefinition: "
    Public ownerObj As clsResultsDefinition
    ''' <summary>
    ''' Slot 0 serves the native grid and slot 1 the user grid; both are filled in Load and released
    ''' on Dispose.
    ''' </summary>
    Dim EnhanceGrid(1) As clsGridCopyPaste

    Private Sub cmdReset_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReset.Click
        If tabNatUsr.SelectedTab Is tbPageNative Then
            For Each element In ownerObj.NativeResults
                element.rsEnable = True
            Next element
            ' False tells the binding source that only values changed, so the grid redraws the
            ' enable flags without rebuilding its columns.
            NativeResultBindingSource.ResetBindings(False)
        Else
            ' Clearing user results asks for confirmation first, while re-enabling native results
            ' does not.
            Dim answ As MsgBoxResult = gUserMsgBox("This will clear all user results, do you wish to continue?", MsgBoxStyle.YesNo, "Quasi 97", 0)
            If answ = MsgBoxResult.Yes Then
                ownerObj.UserResults.Clear()
                UserResultBindingSource.ResetBindings(False)
            End If
        End If
    End Sub

    Private Sub ucResultDefinition_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        Try
            ' Pending cell edits are committed to the bound objects before StoreParameters saves
            ' them.
            grdUserResults.EndEdit()
            grdNativeResults.EndEdit()
            EnhanceGrid(0) = Nothing
            EnhanceGrid(1) = Nothing

            If ownerObj IsNot Nothing Then ownerObj.StoreParameters()
        Catch ex As Exception
            ExceptionHandler("Disposed", ex, ErrModID)
        End Try
    End Sub

    Private Sub frmResultDefinition_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Try

            ' With no owner the grids stay unbound and no copy-paste helpers are created.
            If ownerObj Is Nothing Then Exit Sub

            ' Parameters are restored before binding so the grids open showing the restored
            ' values.
            ownerObj.RestoreParameters()

            NativeResultBindingSource.DataSource = ownerObj.NativeResults
            UserResultBindingSource.DataSource = ownerObj.UserResults

            'istanzio dispositivo copia-incolla
            EnhanceGrid(0) = New clsGridCopyPaste(grdNativeResults)
            EnhanceGrid(1) = New clsGridCopyPaste(grdUserResults)

            Dim LookUpTableCount As Integer = ownerObj.ResultTypes.Count


        Catch ex As Exception
            ExceptionHandler("Form_Load", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' An unknown or empty type clears the label rather than leaving the previous description.
    ''' </summary>
    Private Sub ShowResultDescription(ByRef rsltType As String)
        If ownerObj IsNot Nothing Then
            Dim trs As Quasi97.clsResultsDefinition.RsltType
            If ownerObj.ResultTypes.ContainsKey(rsltType) = True Then
                trs = ownerObj.ResultTypes.Item(rsltType)
                lblResultDescription.Text = trs.Descr
            Else
                lblResultDescription.Text = ""
            End If
        End If
    End Sub


    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        grdUserResults.EndEdit()
        ' Disposing raises the Disposed handler, which stores the parameters.
        Me.Parent.Controls.Remove(Me)
        Me.Dispose()
    End Sub

    Private Sub grdNativeResults_SelectionChanged(sender As Object, e As EventArgs) Handles grdNativeResults.SelectionChanged
        Try
            Dim rslt As clsResultsDefinition.NativeResult
            ' The bound item is the NativeResult behind the current row, so the label shows that
            ' result's type description.
            rslt = CType(grdNativeResults.CurrentRow.DataBoundItem, clsResultsDefinition.NativeResult)
            lblResultDescription.Text = rslt.rsTypeDesc
        Catch ex As Exception
            ExceptionHandler("selectionChanged", ex, ErrModID)
        End Try
    End Sub

    Private Sub grdUserResults_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles grdUserResults.CellMouseDoubleClick
        Try
            If ownerObj Is Nothing Then Exit Sub
            If grdUserResults.Columns(e.ColumnIndex).DataPropertyName.ToUpper = "RSTYPE" Then
                ' The grid row index is used directly as the list index, which holds because the
                ' grid is bound to the same UserResults list. A header double-click gives index
                ' -1, and that exception is swallowed by the empty Catch.
                Dim trs As clsResultsDefinition.UserResult = ownerObj.UserResults.Item(e.RowIndex)
                ShowResultDescription(trs.rsType)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub grdUserResults_CurrentCellChanged(sender As Object, e As EventArgs) Handles grdUserResults.CurrentCellChanged
        Try
            If ownerObj Is Nothing Then Exit Sub
            ' If there is no current row, the exception is swallowed and the label keeps its text.
            Dim trs As clsResultsDefinition.UserResult = ownerObj.UserResults.Item(grdUserResults.CurrentRow.Index)
            ShowResultDescription(trs.rsType)
        Catch ex As Exception
        End Try
    End Sub


    Private Sub grdUserResults_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles grdUserResults.EditingControlShowing
        Dim ecCombo As dgvEditControl
        Try
            If TypeOf e.Control Is dgvEditControl Then
                ecCombo = CType(e.Control, dgvEditControl)
                ' The editing control can be reused between edits, so its items are cleared before
                ' the current result type keys are added again.
                ecCombo.Items.Clear()
                For Each item In ownerObj.ResultTypes
                    ecCombo.Items.Add(item.Key)
                Next
                ecCombo = Nothing
            End If
        Catch ex As Exception
            ExceptionHandler("FillResultSelection ", ex, ErrModID)
        End Try
    End Sub


    Private Sub grdUserResults_Validating(sender As Object, e As CancelEventArgs) Handles grdUserResults.Validating
        If grdUserResults.CurrentRow Is Nothing Then Exit Sub
        Try
            Dim rslt As clsResultsDefinition.UserResult = CType(grdUserResults.CurrentRow.DataBoundItem, clsResultsDefinition.UserResult)
            ' A row without a name cannot be left; cancelling keeps focus in the grid.
            If rslt.rsName = "" Then
                e.Cancel = True
            Else
                Dim rt As String = rslt.rsType
                Dim rp As String = rslt.rsParameter
                ' Cancel keeps focus in the grid until the owner accepts this type and parameter
                ' pair; the parameter is then written back to the bound result.
                e.Cancel = Not ownerObj.ValidateResultParameter(rt, rp)
                rslt.rsParameter = rp
                ' The row is repainted so the written-back parameter appears at once.
                grdUserResults.InvalidateRow(grdUserResults.CurrentRow.Index)
            End If
            rslt = Nothing
        Catch ex As Exception
            ExceptionHandler("grdUserResults Validating ", ex, ErrModID)
        End Try
    End Sub
End Class

' A user control for viewing and editing the native and user result definitions held by an owning
' clsResultsDefinition object. On Load it restores the owner's parameters, binds the two grids to
' its NativeResults and UserResults lists, and adds copy/paste helpers to both grids. Grid events
' show result-type descriptions, fill the result-type drop-down and check user rows before focus
' leaves the grid. On disposal, pending edits are committed and the owner stores its parameters.
Imports System.ComponentModel
Imports Quasi97

Public Class ucResultDefinition
    Const ErrModID As String = "ucResultsDefs: "

    ''' <summary>
    ''' Must be set by the host before Load, because Load exits without binding anything when it is
    ''' Nothing.
    ''' </summary>
    Public ownerObj As clsResultsDefinition
    ''' <summary>
    ''' Index 0 serves the native grid and index 1 the user grid; both are created in Load and
    ''' released on disposal.
    ''' </summary>
    Dim EnhanceGrid(1) As clsGridCopyPaste

    Private Sub cmdReset_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReset.Click
        Dim ra As clsResultsDefinition.NatResultItem
        ' Reset acts only on the visible tab. The native tab re-enables every native result
        ' without asking, while the user tab clears all user results only after a Yes answer.
        If tabNatUsr.SelectedTab Is tbPageNative Then
            For Each ra In ownerObj.NativeResults
                ra.Enable = True
            Next ra
            ' Refreshes the grid because the items were changed directly in the list rather than
            ' through the binding; False means the list's schema is unchanged.
            Me.NativeResultBindingSource.ResetBindings(False)
        Else
            If MyMesgBox("This will clear all user results, do you wish to continue?", MessageBoxButtons.YesNo, "MagneticSensor", MessageBoxIcon.Information) = MsgBoxResult.Yes Then
                ownerObj.UserResults.Clear()
                Me.UserResultBindingSource.ResetBindings(False)
            End If
        End If

    End Sub
    Private Sub ucResultDefinition_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        Try

            ' Both grids end editing before StoreParameters, so that a cell still being edited is
            ' saved into the bound list first.
            Me.grdUserResults.EndEdit()
            Me.grdNativeResults.EndEdit()
            EnhanceGrid(0) = Nothing
            EnhanceGrid(1) = Nothing

            ownerObj.StoreParameters()
            ownerObj = Nothing
        Catch ex As Exception
            ExceptionHandler("Disposed", ex, ErrModID)
        End Try
    End Sub

    Private Sub frmResultDefinition_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
        Try
            If ownerObj Is Nothing Then Exit Sub
            ' Parameters are restored before binding, so the grids show the restored lists.
            ownerObj.RestoreParameters()

            NativeResultBindingSource.DataSource = ownerObj.NativeResults
            UserResultBindingSource.DataSource = ownerObj.UserResults

            EnhanceGrid(0) = New clsGridCopyPaste(Me.grdNativeResults)
            EnhanceGrid(1) = New clsGridCopyPaste(Me.grdUserResults)
        Catch ex As Exception
            ExceptionHandler("Form_Load", ex, ErrModID)
        End Try

    End Sub

    ''' <summary>
    ''' Blanks the label when the type is not a key of ResultTypes, and leaves it unchanged when
    ''' there is no owner.
    ''' </summary>
    Private Sub ShowResultDescription(ByRef rsltType As String)
        If ownerObj IsNot Nothing Then
            If ownerObj.ResultTypes.ContainsKey(rsltType) Then
                lblResultDescription.Text = ownerObj.ResultTypes(rsltType).Descr
            Else
                lblResultDescription.Text = ""

            End If
        End If
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.grdUserResults.EndEdit()
        ' Removing the control and then disposing it raises the Disposed handler, which stores the
        ' parameters.
        Me.Parent.Controls.Remove(Me)
        Me.Dispose()
        Exit Sub

    End Sub

    Private Sub grdNativeResults_SelectionChanged(sender As Object, e As EventArgs) Handles grdNativeResults.SelectionChanged
        Dim ra As clsResultsDefinition.NatResultItem
        Try
            ' Takes the description from the row's bound native item rather than looking it up in
            ' ResultTypes.
            ra = CType(grdNativeResults.CurrentRow.DataBoundItem, clsResultsDefinition.NatResultItem)

            lblResultDescription.Text = ra.Descr
        Catch ex As Exception
            ExceptionHandler("selectionChanged", ex, ErrModID)
        End Try
    End Sub

    Private Sub grdUserResults_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles grdUserResults.CellMouseDoubleClick
        Dim ra As clsResultsDefinition.UsrResultItem
        Dim rstp As String
        Try
            If ownerObj Is Nothing Then Exit Sub
            ' The column is matched case-insensitively by its DataPropertyName, so only the
            ' result-type column shows a description. The row index is used directly as an index
            ' into UserResults.
            If grdUserResults.Columns.Item(e.ColumnIndex).DataPropertyName.ToUpper = "RESULTTYPE" Then
                ra = ownerObj.UserResults(e.RowIndex)
                rstp = ra.ResultType
                ShowResultDescription(rstp)
                ra.ResultType = rstp
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub grdUserResults_CurrentCellChanged(sender As Object, e As EventArgs) Handles grdUserResults.CurrentCellChanged
        Dim ra As clsResultsDefinition.UsrResultItem
        Dim rstp As String
        Try
            If ownerObj Is Nothing Then Exit Sub
            If grdUserResults.CurrentRow Is Nothing Then Exit Sub
            ' Uses the current row's index as the UserResults index, so grid order must match list
            ' order.
            ra = ownerObj.UserResults(grdUserResults.CurrentRow.Index)
            rstp = ra.ResultType

            ShowResultDescription(rstp)
            ra.ResultType = rstp
        Catch ex As Exception

        End Try

    End Sub

    Private Sub grdUserResults_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles grdUserResults.EditingControlShowing
        Dim DDL As dgvEditControl
        Dim RSName As String
        Try
            ' The drop-down items are rebuilt from the ResultTypes keys every time the editor is
            ' shown.
            If TypeOf e.Control Is dgvEditControl Then
                DDL = CType(e.Control, dgvEditControl)
                DDL.Items.Clear()

                For Each RSName In ownerObj.ResultTypes.Keys
                    DDL.Items.Add(RSName)
                Next RSName

                DDL = Nothing
            End If
        Catch ex As Exception
            ExceptionHandler("FillResultSelection ", ex, ErrModID)
        End Try
    End Sub

    Private Sub grdUserResults_Validating(sender As Object, e As CancelEventArgs) Handles grdUserResults.Validating
        If grdUserResults.CurrentRow IsNot Nothing Then
            Try
                Dim rsltP As clsResultsDefinition.UsrResultItem = CType(grdUserResults.CurrentRow.DataBoundItem, clsResultsDefinition.UsrResultItem)
                Dim prm As String
                Dim rsltT As String
                ' A blank prefix cancels validation, which keeps focus in the grid until a prefix
                ' is entered.
                If rsltP.Prefix = "" Then
                    e.Cancel = True
                Else
                    rsltT = rsltP.ResultType
                    prm = rsltP.ResultParameters
                    ' Validation fails when the owner rejects the parameters for this result type;
                    ' prm is then written to the grid's Text.
                    e.Cancel = Not ownerObj.ValidateResultParameter(rsltT, prm)
                    grdUserResults.Text = prm
                End If
            Catch ex As Exception
                ExceptionHandler("grdUserResults Validating", ex, ErrModID)
            End Try
        End If
    End Sub
End Class

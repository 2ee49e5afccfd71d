' A user control that shows a grid bound to the HdSerNumber table of qst.DesignatorsParameters and
' lets the user enter a part ID and a comment for each row. Column 1 is checked against
' PartIDVerifyString when a cell is validated, when the data source changes and whenever the
' control becomes visible. PopPartID copies the current row into qst.SystemParameters. Pressing
' Enter on the last row moves focus on and raises ReadyToStart. PartIDInDialog is invoked with
' True when a cell starts editing and with False when the grid gains focus.
Imports Quasi97

Public Class ucMultiPartID
    Const ErrModId As String = "frmMultiPartID: "
    Private enhGrd As clsGridCopyPaste
    Public Event ReadyToStart()
    Private RowIdxOnEnter As Integer = 0
#Region "Form Loading"
    Private Sub frmMultiPartID_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            DoubleBufferedDGV(grdPartID, True)
            grdPartID.AutoGenerateColumns = False
            ' Without qst the grid stays unbound and has no copy-paste helper.
            If qst Is Nothing Then Exit Sub
            grdPartID.Columns(1).ValueType = GetType(String)
            grdPartID.Columns(2).ValueType = GetType(String)
            enhGrd = New clsGridCopyPaste(grdPartID)
            grdPartID.DataSource = qst.DesignatorsParameters.HdSerNumber.Table
        Catch ex As Exception
            ExceptionHandler("Load", ex, ErrModId)
        End Try
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub
#End Region
#Region "Select next editable cell; never higher up column 1"
    Private Sub SelectNextEditableCell(sender As Object, e As EventArgs) Handles grdPartID.SelectionChanged
        Dim dgc As DataGridViewCell = grdPartID.CurrentCell
        If dgc Is Nothing Then Exit Sub
        Dim r As Integer = dgc.RowIndex
        ' The next column is worked out here but used only when the current cell is in column 0.
        Dim c As Integer = dgc.ColumnIndex + 1
        If dgc.ColumnIndex <> 0 Then Exit Sub
        Dim ndgc As DataGridViewCell = grdPartID.Rows(r).Cells(c)
        If (ndgc IsNot Nothing) And ndgc.Visible Then grdPartID.CurrentCell = ndgc
    End Sub
#End Region
#Region "Pop single selected PartID"
    Sub PopPartID()
        Dim ro As DataRow = qst.DesignatorsParameters.GetCurRow(-1)
        ' Column 1 of the row holds the part ID and column 2 the comment, and both pass through
        ' StripIllegalChars first.
        qst.SystemParameters.PartID = Designators.StripIllegalChars(ro(1).ToString)
        qst.SystemParameters.Comments = Designators.StripIllegalChars(ro(2).ToString)
    End Sub
#End Region
#Region "Set InDialog when gaining focus"
    Private Sub grdPartID_GotFocus(sender As Object, e As EventArgs) Handles grdPartID.GotFocus
        If PartIDInDialog Is Nothing Then Exit Sub
        Invoke(PartIDInDialog, False)
    End Sub
#End Region
#Region "Event handlers: Cell Validating, Data Source changed, Edit mode on/off"
    Private Sub grdPartID_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles grdPartID.CellValidating
        ' The result is not used and e.Cancel is never set, so an invalid value only shows its
        ' error text.
        If e.ColumnIndex = 1 Then ValidateCell(e.RowIndex, e.FormattedValue.ToString)
    End Sub
    Private Function ValidateCell(R As Integer, fVal As String) As Boolean
        Try
            If qst Is Nothing Then Return False
            Dim v As String = fVal
            If qst.OptionsParameters.PartIDAllCaps Then
                v = v.ToUpper
                ' With PartIDAllCaps set, the uppercased text is written back to the cell, so the
                ' grid shows the value that was validated.
                grdPartID.Rows(R).Cells(1).Value = v
            End If

            Dim err As String = ""
            If qst.DesignatorsParameters.ValidatePartID(v, qst.OptionsParameters.PartIDVerifyString, err) Then
                grdPartID.Rows(R).Cells(1).ErrorText = ""
                Return True
            Else
                grdPartID.Rows(R).Cells(1).ErrorText = err
                Return False
            End If
        Catch ex As Exception
            ExceptionHandler("ValidateCell", ex, ErrModId)
            Return False
        End Try
    End Function
    Private Sub grdPartID_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles grdPartID.DataError
        ' Handling this event stops the grid from showing its own error dialog.
        e.Cancel = False
    End Sub
    Private Sub grdPartID_DataSourceChanged(sender As Object, e As EventArgs) Handles grdPartID.DataSourceChanged
        Try
            For i = 0 To grdPartID.Rows.Count - 1
                ' If a read or a check throws, the loop stops at that row and the error is
                ' reported.
                ValidateCell(i, grdPartID.Rows(i).Cells(1).Value.ToString)
            Next
        Catch ex As Exception
            ExceptionHandler("dataSrouceChanged", ex, ErrModId)
        End Try
    End Sub
    Private Sub ucMultiPartID_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' Passing Nothing is harmless because the handler ignores its arguments.
        If Me.Visible Then grdPartID_DataSourceChanged(Nothing, Nothing)
    End Sub
    Private Sub grdPartID_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles grdPartID.EditingControlShowing
        ' The row is recorded when editing starts, so KeyUp tests the row where Enter was pressed
        ' and not the row the grid moved to.
        RowIdxOnEnter = grdPartID.CurrentCell.RowIndex
        If PartIDInDialog Is Nothing Then Exit Sub
        Invoke(PartIDInDialog, True)
    End Sub
#End Region
#Region "Emit ready to start on Enter in last cell"
    Private Sub grdPartID_KeyDown(sender As Object, e As KeyEventArgs) Handles grdPartID.KeyDown
        If e.KeyCode <> Keys.Enter Then Exit Sub
        RowIdxOnEnter = grdPartID.CurrentCell.RowIndex
    End Sub
    Private Sub grdPartID_KeyUp(sender As Object, e As KeyEventArgs) Handles grdPartID.KeyUp
        If e.KeyCode <> Keys.Enter Then Exit Sub
        If grdPartID.CurrentCell Is Nothing Then Exit Sub
        ' For example, with 3 rows, Enter pressed on row index 2 gives 2 = 3 - 1, so start
        ' proceeds, while Enter on row 1 does nothing.
        If RowIdxOnEnter <> grdPartID.Rows.Count - 1 Then Exit Sub
        ' Focus moves forward to the next tab stop without wrapping, which commits the edit before
        ' ReadyToStart is raised.
        ParentForm.SelectNextControl(ParentForm, True, True, False, False)
        RaiseEvent ReadyToStart()
    End Sub
#End Region
#Region "Emit delegate to set HW indialog"
    Delegate Sub delInDialog(isindialog As Boolean)
#End Region
    Private Sub grdPartID_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdPartID.CellContentClick
    End Sub

End Class

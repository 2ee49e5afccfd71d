''' <summary>
''' Per-test logging switches (OptParams.LogByTestArr): whether a test's raw data and plots go to the
''' log. Every test of the setup gets an entry (on by default); entries of removed tests are dropped.
''' </summary>
Public Class frmTestSpecificLogging
    Private Const ErrModID As String = "frmTestSpecificLogging"
    ''' <summary>
    ''' True while the rows are being filled, so CellValueChanged does not write the fill values
    ''' back into LogByTestArr.
    ''' </summary>
    Private Filling As Boolean

    Private Sub frmTestSpecificLogging_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            With OptParams.LogByTestArr
                ' Drops the entries of tests that are no longer in the setup's test list.
                .RemoveAll(Function(o As Options.LogByTestOption) Not Quasi.TestListLegacy.ContainsKey(o.TestKey))
                For Each key As String In Quasi.TestListLegacy.Keys
                    ' Copied to a local so that the lambda captures this iteration's key.
                    Dim k As String = key
                    ' Adds an entry with default switches only for tests that have none, so each
                    ' test key appears once.
                    If .Find(Function(o As Options.LogByTestOption) o.TestKey = k) Is Nothing Then
                        .Add(New Options.LogByTestOption With {.TestKey = k})
                    End If
                Next
            End With
            Filling = True
            grdLogByTest.Rows.Clear()
            For Each o As Options.LogByTestOption In OptParams.LogByTestArr
                ' Row i mirrors LogByTestArr(i); CellValueChanged depends on this index match.
                grdLogByTest.Rows.Add(o.SortableName, o.LogRawData, o.LogPlots)
            Next
            Filling = False
        Catch ex As Exception
            ' Cleared on failure as well, so later edits are still saved.
            Filling = False
            ExceptionHandler("Load", ex, ErrModID)
        End Try
    End Sub

    Private Sub grdLogByTest_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles grdLogByTest.CurrentCellDirtyStateChanged
        ' Commits a check box click at once, so CellValueChanged fires without waiting for the
        ' cell to lose focus.
        If grdLogByTest.IsCurrentCellDirty Then grdLogByTest.CommitEdit(DataGridViewDataErrorContexts.Commit)
    End Sub

    Private Sub grdLogByTest_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles grdLogByTest.CellValueChanged
        ' Also rejects the header row (-1).
        If Filling OrElse e.RowIndex < 0 OrElse e.RowIndex >= OptParams.LogByTestArr.Count Then Exit Sub
        With OptParams.LogByTestArr(e.RowIndex)
            ' Both switches are reread from the row, whichever column changed.
            .LogRawData = CBool(grdLogByTest.Rows(e.RowIndex).Cells(colLogRawData.Index).Value)
            .LogPlots = CBool(grdLogByTest.Rows(e.RowIndex).Cells(colLogPlots.Index).Value)
        End With
    End Sub

    Private Sub frmTestSpecificLogging_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        OptParams.StoreParameters()
    End Sub
End Class

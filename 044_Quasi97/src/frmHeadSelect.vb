''' <summary>
''' Shows the head-selection table from OptParams.hdSelect in an editable grid with copy and paste
''' support, and commits any unfinished cell edit to that table when the form closes.
''' </summary>
Public Class frmHeadSelect

    Private enhGrd As clsGridCopyPaste

    Private Const ErrModID As String = "frmHeadSelect"

    Private Sub frmHeadSelect_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            DoubleBufferedDGV(grdHdSelect, True)
            ' Turning off auto-generation keeps the grid to its designer-defined columns instead
            ' of one column per table field.
            grdHdSelect.AutoGenerateColumns = False
            grdHdSelect.DataSource = OptParams.hdSelect.Table
            DGVRebind(grdHdSelect)
            enhGrd = New clsGridCopyPaste(grdHdSelect)
        Catch ex As Exception
            ExceptionHandler("Load", ex, ErrModID)
        End Try
    End Sub

    Private Sub frmHeadSelect_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Commits a cell still being edited, so its value reaches the bound table before the form
        ' closes.
        grdHdSelect.EndEdit()
    End Sub

    Private Sub grdHdSelect_lostFocus(sender As Object, e As EventArgs)
        grdHdSelect.EndEdit()
    End Sub

End Class

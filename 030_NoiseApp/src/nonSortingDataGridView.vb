''' <summary>
''' A grid whose columns never sort, so it can be switched to column selection after its columns
''' are generated from a data source (Noise Stability's results grid).
''' </summary>
Public Class nonSortingDataGridView
    Inherits DataGridView

    Protected Overrides Sub OnColumnAdded(ByVal e As DataGridViewColumnEventArgs)
        e.Column.SortMode = DataGridViewColumnSortMode.NotSortable
        MyBase.OnColumnAdded(e)
    End Sub
End Class

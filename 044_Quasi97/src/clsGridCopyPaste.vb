' Adds clipboard copy and paste, plus row insert and delete, to one DataGridView at a time, driven
' by a shared context menu and a KeyUp handler. ExtendGrid attaches both to a grid and detaches
' them from the previous one, so the menu and key handlers always act on whatever grid DGV
' currently holds. Copy puts the selection on the clipboard as tab-separated text without headers.
' Paste reads that text back row by row from the top-left selected cell, growing a DataTable or
' BindingSource source where needed, then calls DGVRebind.
Option Explicit On

Public Class clsGridCopyPaste
    'http://support.microsoft.com/kb/316631

    Private Const ErrModID As String = "clsGridCopyPaste:"

    ''' <summary>
    ''' The grid currently served; every handler reads this field, so it must be set through
    ''' ExtendGrid before the menu or keys are used.
    ''' </summary>
    Public DGV As DataGridView
    Public CM As New ContextMenuStrip

    ''' <summary>
    ''' Shortcuts only act when cells are selected and no cell is being edited, so typing inside an
    ''' editor keeps its own clipboard behaviour.
    ''' </summary>
    Private Sub KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If DGV.SelectedCells.Count > 0 And Not DGV.IsCurrentCellInEditMode Then
            If (e.Control And e.KeyCode = Keys.V) Or (e.KeyCode = Keys.Insert And e.Shift) Then
                PasteData()
                e.Handled = True
                Return
            ElseIf (e.Control And e.KeyCode = Keys.C) Or (e.KeyCode = Keys.Insert And e.Control) Then
                Clipboard.SetDataObject(DGV.GetClipboardContent())
                e.Handled = True
                Return
            End If
        End If
    End Sub

#Region "Context Menu Handling"
    ''' <summary>
    ''' The target index is the first selected row, otherwise the current row; with neither, nothing
    ''' is inserted.
    ''' </summary>
    Friend Sub InsertToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim index As Integer
            If DGV.SelectedRows.Count > 0 Then
                index = DGV.SelectedRows.Item(0).Index
            ElseIf DGV.CurrentRow IsNot Nothing Then
                index = DGV.CurrentRow.Index
            Else
                Exit Sub
            End If
            If TypeOf DGV.DataSource Is DataTable Then
                Dim dt As DataTable = DirectCast(DGV.DataSource, DataTable)
                Dim newRow As DataRow = dt.NewRow()
                dt.Rows.InsertAt(newRow, index)
                DGV.CurrentCell = DGV.Rows(index).Cells(0)
            Else
                ' A BindingSource can only append through AddNew, so the new item is removed and
                ' reinserted at the target index.
                Dim bs As BindingSource = DirectCast(DGV.DataSource, BindingSource)
                Dim newRowItem As Object = bs.AddNew()
                bs.Remove(newRowItem)
                bs.Insert(index, newRowItem)
                DGV.CurrentCell = DGV.Rows(index).Cells(0)
            End If
        Catch ex As Exception
            ExceptionHandler("Insert", ex, ErrModID)
        End Try
    End Sub
    Friend Sub DeleteToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            DGV.SuspendLayout()
            If DGV.SelectedRows.Count = 0 Then
                If DGV.CurrentRow IsNot Nothing Then
                    DGV.Rows.RemoveAt(DGV.CurrentRow.Index)
                End If
            Else
                ' The selected rows are copied into a separate list first, because removing a row
                ' changes the SelectedRows collection being walked.
                Dim rows As New List(Of Object)
                Dim i As Integer
                For i = 0 To DGV.SelectedRows.Count - 1
                    rows.Add(DGV.SelectedRows(i))
                Next

                For Each row In rows
                    DGV.Rows.Remove(CType(row, DataGridViewRow))
                Next
            End If
            DGV.ResumeLayout()
        Catch ex As Exception
            ExceptionHandler("Delete", ex, ErrModID)
        End Try
    End Sub
    Private Sub CopyToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If DGV.GetCellCount(DataGridViewElementStates.Selected) > 0 Then
            Clipboard.SetDataObject(DGV.GetClipboardContent())
        End If
    End Sub
    Private Sub PasteToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If DGV.GetCellCount(DataGridViewElementStates.Selected) > 0 Then
            PasteData()
        End If
    End Sub
    ''' <summary>
    ''' Needs at least one selected cell, since it reads SelectedCells.Item(0); both callers check
    ''' this. A clipboard read failure ends the paste silently.
    ''' </summary>
    Private Sub PasteData()
        Dim tRows As String()
        Try
            tRows = Clipboard.GetText.Split(Environment.NewLine)
        Catch ex As Exception
            'bad data probably
            Return
        End Try

        Dim tCols() As String

        Dim startRow As Integer

        ' A multi-cell selection marks the paste as bounded: rows are not added past the grid's
        ' end, so the paste stays within the existing rows.
        Dim blankPaste As Boolean = DGV.SelectedCells.Count > 1
        startRow = DGV.SelectedCells.Item(0).RowIndex

        If DGV.AllowUserToAddRows Then
            ' Starting on or after the new-row placeholder row means the paste must be allowed to
            ' add rows, so the bound is dropped.
            If startRow >= DGV.Rows.Count - 1 Then
                blankPaste = False
            End If
        End If

        ' The paste anchor is the smallest row and column among the selected cells, that is the
        ' top-left corner of the selection.
        For Each c As DataGridViewCell In DGV.SelectedCells
            If c.RowIndex < startRow Then
                startRow = c.RowIndex
            End If
        Next

        Dim startCol As Integer = DGV.SelectedCells.Item(0).ColumnIndex
        For Each c As DataGridViewCell In DGV.SelectedCells
            If c.ColumnIndex < startCol Then
                startCol = c.ColumnIndex
            End If
        Next

        Dim iRow As Integer
        Dim iCol As Integer

        ' Selection is cleared so that afterwards only the cells actually written are selected.
        DGV.ClearSelection()

        Dim currentRow = startRow
        Try
            For iRow = 0 To tRows.Length - 1
                ' Stray line-feed and carriage-return characters left by the split are removed,
                ' and empty pieces such as the one after a trailing newline are skipped.
                tRows(iRow) = tRows(iRow).Replace(Constants.vbLf, "")
                tRows(iRow) = tRows(iRow).Replace(Constants.vbCr, "")
                If tRows(iRow) <> "" Then
                    tCols = tRows(iRow).Split(vbTab)

                    iCol = startCol


                    If Not DGV.AllowUserToAddRows Then
                        If currentRow > DGV.Rows.Count - 1 Then
                            Exit For
                        End If
                    End If

                    If DGV.AllowUserToAddRows Then
                        If currentRow >= DGV.Rows.Count - 1 Then
                            If blankPaste Then
                                Exit For
                            End If
                            If TypeOf DGV.DataSource Is DataTable Then
                                With DirectCast(DGV.DataSource, DataTable).Rows
                                    ' Grows the table to hold every clipboard line at once.
                                    ' Example: startRow 3 and text "a, newline, b, newline, c,
                                    ' newline" gives four pieces, so rows are added until Count is
                                    ' 3 + 4 - 1 = 6, covering rows 3 to 5.
                                    While (.Count < startRow + (tRows.Length) - 1)
                                        .Add()
                                    End While
                                End With
                            Else
                                ' A BindingSource gets one new item per clipboard line reaching
                                ' the end, and only when the clipboard holds more than one piece.
                                If tRows.Length > 1 Then
                                    DirectCast(DGV.DataSource, BindingSource).AddNew()
                                End If
                            End If
                        End If
                    End If

                    Dim iPos As Integer
                    For iPos = 0 To UBound(tCols)

                        ' Clipboard columns beyond the grid's last column are dropped.
                        If iCol >= DGV.Columns.Count Then
                            Exit For
                        End If

                        ' Read-only columns are skipped but still consume a clipboard field, since
                        ' iCol advances below regardless.
                        If Not DGV.Columns(iCol).ReadOnly Then
                            Dim textData As String = tCols(iPos).ToString
                            'this is the check to assign value or text to a cell
                            Dim c As DataGridViewCell = DGV(iCol, currentRow)
                            If TypeOf (c) Is DataGridViewComboBoxCell Then
                                'cell must be combobox or we will get an error
                                Dim cbc As DataGridViewComboBoxCell = DirectCast(c, DataGridViewComboBoxCell)
                                ' For a combo bound to a DataTable, the pasted text is matched
                                ' against DisplayMember and the ValueMember of the first matching
                                ' row is stored; with no match the cell keeps its old value.
                                If TypeOf cbc.DataSource Is DataTable Then
                                    For Each r As DataRow In DirectCast(cbc.DataSource, DataTable).Rows
                                        If r.Item(cbc.DisplayMember).ToString = textData Then
                                            cbc.Value = r.Item(cbc.ValueMember)
                                            Exit For
                                        End If
                                    Next
                                Else
                                    c.Value = Convert.ChangeType(tCols(iPos), Me.DGV.Columns(iCol).ValueType)
                                End If
                            Else
                                ' Just a text cell do it easy way.
                                If DGV.Columns(iCol).ValueType IsNot Nothing Then
                                    ' A conversion failure here jumps to the handler below, which
                                    ' reports it and stops the paste; rows already written keep
                                    ' their new values.
                                    c.Value = Convert.ChangeType(tCols(iPos), Me.DGV.Columns(iCol).ValueType)
                                End If
                            End If
                            'select the pasted cell
                            c.Selected = True
                        End If
                        iCol = iCol + 1
                    Next
                End If
                currentRow = currentRow + 1
            Next
        Catch ex As Exception
            Dim msg As String = "Unable to Parse (are you on the right column?)." & vbCr & ex.Message
            gUserMsgBox(msg, MsgBoxStyle.Information, "Quasi 97", 0)
        End Try
        ' Runs whether or not the paste completed.
        DGVRebind(DGV)
    End Sub

#End Region
    ''' <summary>
    ''' Detaching from the previous grid first keeps one instance from driving two grids with one
    ''' menu.
    ''' </summary>
    Public Sub ExtendGrid(ByVal dg As DataGridView)
        Try
            If DGV IsNot Nothing Then
                DGV.ContextMenuStrip = Nothing
                RemoveHandler DGV.KeyUp, AddressOf KeyUp
            End If

            DGV = dg
            ' Copying without header text keeps the clipboard to the bare tab-separated values
            ' that PasteData parses.
            DGV.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText
            If DGV IsNot Nothing Then
                DGV.ContextMenuStrip = CM
            End If
            AddHandler DGV.KeyUp, AddressOf KeyUp
        Catch ex As Exception
            ExceptionHandler("ExtendGrid", ex, ErrModID)
        End Try
    End Sub

    Public Sub New()
        initContextMenu()
    End Sub
    ''' <summary>
    ''' Each call adds four more items to CM, so calling it again after construction duplicates the
    ''' menu entries.
    ''' </summary>
    Public Sub initContextMenu()
        Dim copy As ToolStripMenuItem = DirectCast(CM.Items.Add("Copy", My.Resources.copy), ToolStripMenuItem)
        Dim paste As ToolStripMenuItem = DirectCast(CM.Items.Add("Paste", My.Resources.paste), ToolStripMenuItem)
        Dim insert As ToolStripMenuItem = DirectCast(CM.Items.Add("Insert", My.Resources.insert), ToolStripMenuItem)
        Dim delete As ToolStripMenuItem = DirectCast(CM.Items.Add("Delete", My.Resources.delete), ToolStripMenuItem)

        AddHandler copy.Click, AddressOf CopyToolStripMenuItem_Click
        AddHandler paste.Click, AddressOf PasteToolStripMenuItem_Click
        AddHandler insert.Click, AddressOf InsertToolStripMenuItem_Click
        AddHandler delete.Click, AddressOf DeleteToolStripMenuItem_Click
    End Sub
    ''' <summary>
    ''' Builds the menu and attaches it to dg in one step; the parameterless constructor leaves
    ''' ExtendGrid to be called later.
    ''' </summary>
    Public Sub New(ByVal dg As DataGridView)
        initContextMenu()
        ExtendGrid(dg)
    End Sub
End Class

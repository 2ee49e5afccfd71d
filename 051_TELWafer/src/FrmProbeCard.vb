''' <summary>
''' Lays out a probe-card grid centered on a circle shape and fills it with sequential keys. On
''' apply, the row and column counts are checked, and the grid is moved and resized around the
''' circle's center. Grid columns are added or trimmed to the requested count, and a DataTable is
''' rebuilt and bound to them by the matching names "C1".."Cn". The row text box will not give up
''' focus while its text is non-numeric.
''' </summary>
Friend Class FrmProbeCard

	''' <summary>
	''' Backing table for the grid, rebuilt on each apply; its column names must match the grid
	''' columns' DataPropertyName values.
	''' </summary>
	Private ProbeLayoutXAR As New DataTable
    Private Sub CmdApplyLayout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdApplyLayout.Click
        Dim RowIndex As Integer
        Dim V As Integer
        Dim CurrRequestedRowTestKey As Integer

        ' Rejects zero or negative counts before any layout work is done.
        If (TxtNumRows.Text <= 0 Or TxtNumCols.Text <= 0) Then
            gUserMSGBox("Could not set: Col or Rows cannot equal 0", MsgBoxStyle.OkOnly, "TELWafer")
            Exit Sub
        End If


        Dim GridWidth As Single
        Dim GridHeight As Single
        Dim CellWidth As Single
        Dim CellHeight As Single

        '2. Get the center of the circle
        GridWidth = grdProbeLayout.Width
        GridHeight = grdProbeLayout.Height
        Dim CircleRadiusX As Single
        Dim CircleRadiusY As Single
        Dim CircleCenterX As Single, CircleCenterY As Single
        CircleRadiusX = Shape1.Width / 2
        CircleRadiusY = Shape1.Height / 2
        CircleCenterX = Shape1.Left + CircleRadiusX
        CircleCenterY = Shape1.Top + CircleRadiusY
        'dims of a single cell
        CellHeight = 350
        CellWidth = 400

        '3. Layout of DataGridView
        grdProbeLayout.Left = CircleCenterX - CellWidth * TxtNumCols.Text / 2
        grdProbeLayout.Top = CircleCenterY - CellHeight * TxtNumRows.Text / 2

        '5. get scale
        Dim scaleWidth As Double
        Dim scaleHeight As Double
        scaleWidth = grdProbeLayout.Width / CellWidth
        scaleHeight = grdProbeLayout.Height / CellHeight

        ' The extra 60 and 40 are padding added after centering, so the grid extends slightly
        ' right and down past its cell area.
        grdProbeLayout.Width = CellWidth * TxtNumCols.Text + 60
        grdProbeLayout.Height = CellHeight * TxtNumRows.Text + 40

        Dim i As Integer
        ' Each pass adds at most one column while the count is below the target, and the inner
        ' loop trims any excess in one go.
        For i = 0 To TxtNumCols.Text
            If grdProbeLayout.Columns.Count < TxtNumCols.Text Then
                Dim dgvcLayout As System.Windows.Forms.DataGridViewTextBoxColumn = _
                    New System.Windows.Forms.DataGridViewTextBoxColumn()

                dgvcLayout.HeaderText = i.ToString
                grdProbeLayout.Columns.Add(dgvcLayout)
            ElseIf grdProbeLayout.Columns.Count > TxtNumCols.Text Then
                Do
                    grdProbeLayout.Columns.RemoveAt(grdProbeLayout.Columns.Count - 1)
                Loop Until grdProbeLayout.Columns.Count <= TxtNumCols.Text
            End If
        Next

        Dim RowCount As Integer
        Dim ColCount As Integer

        Dim col As System.Windows.Forms.DataGridViewColumn
        With grdProbeLayout
            ColCount = .Columns.Count
            For Each col In .Columns
                col.Width = CellWidth
                ' Binds grid column k to table column "C" & (k+1), matching the names created
                ' below.
                col.DataPropertyName = "C" & (col.Index + 1).ToString
                If col.Index <= TxtNumCols.Text Then
                    col.Visible = True
                Else
                    col.Visible = False
                End If
            Next
        End With

        '6. set DataGridView Layout
        ProbeLayoutXAR.Rows.Clear()
        ProbeLayoutXAR.Columns.Clear()

        CurrRequestedRowTestKey = 0
        ' Fills keys column by column. With 2 rows and 3 columns, C1 gets 0,1; C2 gets 2,3; C3
        ' gets 4,5.
        For ColCount = 1 To TxtNumCols.Text
            ProbeLayoutXAR.Columns.Add("C" & ColCount.ToString)
            For RowIndex = 1 To TxtNumRows.Text
                ' Rows are created only during the first column pass and then reused by later
                ' columns.
                If ColCount = 1 Then ProbeLayoutXAR.Rows.Add()
                ProbeLayoutXAR.Rows(RowIndex - 1).Item(ColCount - 1) = CurrRequestedRowTestKey
                CurrRequestedRowTestKey = CurrRequestedRowTestKey + 1
            Next
        Next
        ' Turned off so binding reuses the existing columns instead of generating new ones.
        grdProbeLayout.AutoGenerateColumns = False
        grdProbeLayout.DataSource = ProbeLayoutXAR

    End Sub

    'Load
    Private Sub FrmProbeCard_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub TxtNumRows_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtNumRows.TextChanged

        If Not IsNumeric(TxtNumRows.Text) Then
        End If

    End Sub

    Private Sub TxtNumRows_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles TxtNumRows.Validating
        ' Keeps any cancel already requested and only adds a cancel for non-numeric text.
        Dim Cancel As Boolean = eventArgs.Cancel
        If Not IsNumeric(TxtNumRows.Text) Then
            Cancel = True
        End If
        eventArgs.Cancel = Cancel
    End Sub

End Class

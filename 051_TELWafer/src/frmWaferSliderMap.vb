' Shows one wafer block at a time as an editable grid of dies, either as enable check boxes or as
' test-outcome text, and writes grid edits back to the shared objWaferDesc. A tree of structure
' names filters which blocks appear in the block combo, CrossRefAr maps each combo position to an
' index in objWaferDesc.Blocks, and PrevIndex holds the block now shown. Data moves from a block
' into the DieMapXAR table through CopyToDieMapXAR, the grid is bound to that table, and
' CopyToBlock copies cells back into the block. Selecting a block rebuilds the column headers and
' moves a marker rectangle over the wafer outline; buttons copy, paste, clear, select, query, jump
' between parent and child blocks, export a .dymap file and swap between default and dynamic die
' maps. Load must build the table's first columns, the tree and the grid columns before formLoaded
' is set, because the block-change handler does nothing until then.
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Drawing

Friend Class frmWaferSliderMap
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Prefix passed to ExceptionHandler together with each handler's own name.
    ''' </summary>
    Const ErrModId As String = "frmWaferSliderMap: "
    ''' <summary>
    ''' Column 0 ("R") holds each row's user die ID and columns 1 and up ("C0", "C1", ...) hold die
    ''' values. Those columns are Boolean in the enable view and String in the outcome views. The
    ''' table is bound to grdDieMap.
    ''' </summary>
    Private DieMapXAR As New DataTable
    ''' <summary>
    ''' CpyMapIndex is the block index stored by Copy Map for Paste Map. PrevIndex is the block
    ''' index shown in the grid and starts at the Short default of 0.
    ''' </summary>
    Private CpyMapIndex, PrevIndex As Short
    ''' <summary>
    ''' Maps a combo position to a block index. It is sized to the block count, but only the first
    ''' Items.Count entries are filled for the current filter.
    ''' </summary>
    Private CrossRefAr() As Short
    ''' <summary>
    ''' Setting SelectedIndex during Load fires cmbBlockList_ClickEvent before the table and columns
    ''' are ready, so that handler returns at once until this flag is set.
    ''' </summary>
    Private formLoaded As Boolean = False
    Private EnhGrid As Quasi97.clsGridCopyPaste

    ''' <summary>
    ''' Rebuilds the block combo from the blocks whose structure node is checked in tvWFBlocks, and
    ''' keeps the same block selected if it is still listed. Example: with blocks 0 to 3 and block
    ''' 1's structure unchecked while block 2 is selected, the combo lists 0, 2 and 3, CrossRefAr
    ''' starts {0, 2, 3}, and Offs = 1 reselects block 2. If the old block is no longer listed, Offs
    ''' stays 0 and the first entry is selected. With no prior selection blc is 0.
    ''' </summary>
    Private Sub SubFilterBlocks()
        Dim j As Short
        Dim StrName As String
        Dim blc, Offs As Short
        With objWaferDesc
            ' The old block index is read before the ReDim below, because ReDim without Preserve
            ' discards the array's contents.
            If cmbBlockList.SelectedIndex >= 0 Then blc = CrossRefAr(cmbBlockList.SelectedIndex)
            ReDim CrossRefAr(objWaferDesc.Blocks.Length - 1)
            Offs = 0
            cmbBlockList.Items.Clear()
            For j = 0 To objWaferDesc.Blocks.Length - 1
                StrName = .Blocks(j).About.StrName
                Dim node As TreeNode = LookupNodeRec(tvWFBlocks.Nodes, StrName)
                If node IsNot Nothing AndAlso node.Checked Then
                    ' The combo shows the user-facing block name; CrossRefAr keeps the real index
                    ' for the same position.
                    cmbBlockList.Items.Add(objWaferDesc.GetUsrBlockFromReal(.Blocks(j).BlockName))
                    CrossRefAr(cmbBlockList.Items.Count - 1) = j
                    If j = blc Then Offs = CShort(cmbBlockList.Items.Count - 1)
                End If
            Next j
            ' Setting SelectedIndex fires cmbBlockList_ClickEvent, which reloads the grid. When no
            ' block passes the filter, 0 is not below 0, so nothing is selected.
            If Offs < cmbBlockList.Items.Count Then cmbBlockList.SelectedIndex = Offs
        End With
    End Sub

    ''' <summary>
    ''' Places shpRefBlock over shpWafer for the die at (BlockRow, blockCol). ScaleFactor divides
    ''' shpWafer's width by WaferDiameter * 1000, and positions are measured from the wafer
    ''' outline's centre. The marker takes the block's pitch in scaled size, but never less than 25
    ''' pixels on a side.
    ''' </summary>
    Private Sub ShowWafPos(ByRef blkNum As Short, ByRef BlockRow As Short, ByRef blockCol As Short)
        Dim ScaleFactor As Single
        Dim ChipPos As PointF
        ScaleFactor = CSng(shpWafer.Width) / CSng(objWaferDesc.WaferDiameter * 1000)

        With objWaferDesc.Blocks(blkNum)
            shpRefBlock.Width = CInt(Math.Abs(CSng(.About.ColPitch * ScaleFactor)))
            shpRefBlock.Height = CInt(Math.Abs(CSng(.About.RowPitch * ScaleFactor)))
            If shpRefBlock.Width < 25 Then shpRefBlock.Width = 25
            If shpRefBlock.Height < 25 Then shpRefBlock.Height = 25
            ' Point.X carries the row and Point.Y the column, the same convention used by every
            ' Point in this form.
            Call .DieXYPosition(New Point(BlockRow, blockCol), ChipPos)
            ' A negative pitch moves the die origin back by one pitch so the marker covers the
            ' die. Example: ColPitch -200 with X = 1000 gives a left edge at 800 before scaling.
            If .About.ColPitch < 0.0# Then
                ChipPos.X = ChipPos.X + .About.ColPitch
            End If
            If .About.RowPitch < 0.0# Then
                ChipPos.Y = ChipPos.Y + .About.RowPitch
            End If
            shpRefBlock.Top = CInt(shpWafer.Top + (CDbl(shpWafer.Height) / 2) + (ChipPos.Y * ScaleFactor))
            shpRefBlock.Left = CInt(shpWafer.Left + (CDbl(shpWafer.Width) / 2) + (ChipPos.X * ScaleFactor))
        End With
    End Sub

    ''' <summary>
    ''' Saves the block that was shown, makes the newly selected block current, refills DieMapXAR,
    ''' and labels the data columns with user column numbers. The header order is reversed when
    ''' ColPitch is negative, to match the column reversal in CopyToDieMapXAR. Example: with 4
    ''' columns and a negative ColPitch, grid columns 1 to 4 get the headers of real columns 3, 2, 1
    ''' and 0. Grid columns past the block's width are hidden.
    ''' </summary>
    Private Sub cmbBlockList_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbBlockList.SelectedIndexChanged

        Dim header, Hid As String
        Dim CCol, start, HdCol As Short
        Header = ""
        Hid = ""
        'will set up a DieMapXrr and fill it with the block info starting from the bottom
        'column zero is externally forced to name
        Try
            ' Also returns when called from addcolumns during Load, before the form is ready.
            If Not formLoaded Then Exit Sub
            If cmbBlockList.SelectedIndex < 0 Then Exit Sub

            ' store the previous block just in case
            If PrevIndex >= 0 Then
                ' Runs before PrevIndex is replaced, so the block being left has its parameters
                ' stored. Reselecting the same block stores that same index.
                objWaferDesc.StoreParameters(PrevIndex)
            End If

            grdDieMap.Text = "Die Map for " & cmbBlockList.Text
            PrevIndex = CrossRefAr(cmbBlockList.SelectedIndex)
            ' The wafer marker starts at die (0,0) of the new block.
            ShowWafPos(PrevIndex, 0, 0)
            chkBlockEnabled.Checked = objWaferDesc.Blocks(PrevIndex).Enabled
            Call CopyToDieMapXAR(PrevIndex)

            ' The DataSource is assigned again after xReDim has reshaped the table, so the grid
            ' binds to the current rows and columns.
            grdDieMap.DataSource = DieMapXAR

            With objWaferDesc.Blocks(PrevIndex)
                If .About.ColPitch < 0.0# Then
                    HdCol = CShort(.About.Columns - 1)
                Else
                    HdCol = 0
                End If
                For CCol = 1 To .About.Columns
                    ' Only Header is used; Hid receives the row part of the conversion and is
                    ' ignored.
                    Call objWaferDesc.GetUserFromRealSTR(Hid, Header, New Point(0, HdCol), .BlockName)
                    grdDieMap.Columns(CCol).Visible = True
                    grdDieMap.Columns(CCol).HeaderText = Header
                    If .About.ColPitch < 0.0# Then
                        HdCol = CShort(HdCol - 1)
                    Else
                        HdCol = CShort(HdCol + 1)
                    End If
                Next
                ' The grid has MaxNumberofHeadsperRow data columns, so every column after this
                ' block's width is hidden.
                start = CShort(.About.Columns + 1)
                For CCol = start To grdDieMap.Columns.Count - 1
                    grdDieMap.Columns(CCol).Visible = False
                Next

            End With

            ToolTip1.SetToolTip(cmbBlockList, CStr(cmbBlockList.Items.Item(cmbBlockList.SelectedIndex)))
            ' RefreshTotalSelected reads PrevIndex, so it must run after PrevIndex has been
            ' updated.
            Call RefreshTotalSelected()
        Catch ex As Exception
            Call ExceptionHandler("cmbBlockList", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Resizes the table to to1 + 1 rows and to2 + 1 columns, treating the bounds the way ReDim
    ''' does, and removes or adds at the end. A new column is named "C" plus its position minus one,
    ''' so column 1 is C0, matching the grid's DataPropertyName. Example: bounds 2 and 5 give 3 rows
    ''' and 6 columns (R, C0 to C4). New rows hold DBNull. Only outcome index 0 gives Boolean
    ''' columns.
    ''' </summary>
    Public Sub xReDim(ByRef table As DataTable, ByVal to1 As Short, ByVal to2 As Short)
        Dim colType As Type
        If cmbTestOutcome.SelectedIndex = 0 Then
            colType = GetType([Boolean])
        Else
            colType = GetType([String])
        End If
        ' Layout is suspended so that many row and column changes cause a single relayout.
        grdDieMap.SuspendLayout()
        'Rows
        While table.Rows.Count > to1 + 1
            table.Rows.RemoveAt(to1 + 1)
        End While
        While table.Rows.Count < to1 + 1
            table.Rows.Add()
        End While
        'Columns
        While table.Columns.Count > to2 + 1
            table.Columns.RemoveAt(to2 + 1)
        End While
        While table.Columns.Count < to2 + 1
            table.Columns.Add("C" & CStr(table.Columns.Count - 1), colType)
        End While

        grdDieMap.ResumeLayout()
    End Sub

    Private Sub CopyToDieMapXAR(ByRef Index As Short)
        Dim I, J, TrueRow, TColOs, ColOs, RowInc, ColInc As Short
        Dim DieID As String
        DieID = ""

        With objWaferDesc.Blocks(Index)
            ' Columns-1+1 leaves one slot for each die column plus the label column.
            xReDim(DieMapXAR, CShort(.About.Rows - 1), CShort(.About.Columns - 1 + 1))
            If .About.RowPitch < 0.0# Then
                RowInc = -1
            Else
                RowInc = 1
            End If
            If .About.ColPitch < 0.0# Then
                ColInc = -1
            Else
                ColInc = 1
            End If

            ' Only the sign is used: -1 (outcome index 0) means the enable view, and 0 or more
            ' means an outcome view.
            TColOs = CShort(cmbTestOutcome.SelectedIndex - 1)

            If RowInc > 0 Then
                TrueRow = 0
            Else
                TrueRow = CShort(.About.Rows - 1)
            End If
            For I = 0 To .About.Rows - 1
                Call objWaferDesc.GetUserFromRealSTR(DieID, CStr(0), New Point(I, 0), .BlockName)
                DieMapXAR.Rows(TrueRow).Item(0) = DieID
                If ColInc > 0 Then
                    ColOs = 1
                Else
                    ' Together with the next line this yields Columns, the rightmost data column,
                    ' for the reversed walk.
                    ColOs = CShort(.About.Columns - 1)
                    ColOs = CShort(ColOs + 1)
                End If
                For J = 0 To .About.Columns - 1
                    Dim DiePt As New Point(I, J)
                    If TColOs < 0 Then
                        DieMapXAR.Rows(TrueRow).Item(ColOs) = .Item(DiePt)
                    Else
                        ' Item is the die's enable flag. An outcome is shown only for enabled
                        ' dies.
                        If .Item(DiePt) Then
                            DieMapXAR.Rows(TrueRow).Item(ColOs) = .TestOutcome(DiePt)
                        Else
                            DieMapXAR.Rows(TrueRow).Item(ColOs) = ""
                        End If
                    End If
                    ColOs = CShort(ColOs + ColInc)
                Next
                TrueRow = CShort(TrueRow + RowInc)
            Next
        End With
    End Sub

    ''' <summary>
    ''' This is the inverse of CopyToDieMapXAR and reads cells in the same reversed order. The table
    ''' is first trimmed or padded to this block's rows and columns. In the outcome views, only
    ''' enabled dies take a value. A padded cell, or a blank one (a disabled die of a pasted map),
    ''' leaves its die as it is.
    ''' </summary>
    Private Sub CopyToBlock(ByRef Index As Short)
        Dim I, J, TrueRow, TColOs, ColOs, RowInc, ColInc As Short
        With objWaferDesc.Blocks(Index)
            xReDim(DieMapXAR, CShort(.About.Rows - 1), CShort(.About.Columns - 1) + 1)
            If .About.RowPitch < 0.0# Then
                RowInc = -1
            Else
                RowInc = 1
            End If
            If .About.ColPitch < 0.0# Then
                ColInc = -1
            Else
                ColInc = 1
            End If
            TColOs = CShort(cmbTestOutcome.SelectedIndex - 1)
            If RowInc > 0 Then
                TrueRow = 0
            Else
                TrueRow = CShort(.About.Rows - 1)
            End If

            For I = 0 To .About.Rows - 1
                If ColInc > 0 Then
                    ColOs = 1
                Else
                    ColOs = CShort(.About.Columns - 1)
                    ColOs = CShort(ColOs + 1)
                End If
                For J = 0 To .About.Columns - 1
                    Dim DiePt As New Point(I, J)
                    If TColOs < 0 Then
                        ' DBNull cells come from padding in xReDim and leave the die unchanged.
                        If Not IsDBNull(DieMapXAR.Rows(TrueRow).Item(ColOs)) Then .Item(DiePt) = CBool(DieMapXAR.Rows(TrueRow).Item(ColOs))
                    ' CShort raises an exception on non-numeric text, which reaches the caller's
                    ' handler.
                    ElseIf .Item(DiePt) And DieMapXAR.Rows(TrueRow).Item(ColOs).ToString <> "" Then
                        .TestOutcome(DiePt) = CShort(DieMapXAR.Rows(TrueRow).Item(ColOs))
                    End If
                    ColOs = CShort(ColOs + ColInc)
                Next
                TrueRow = CShort(TrueRow + RowInc)
            Next
        End With
        ' RefreshTotalSelected counts the block at PrevIndex, which matches Index only when the
        ' shown block is the one written.
        Call RefreshTotalSelected()
    End Sub

    ''' <summary>
    ''' When the needed cell type changes between Boolean and String, all data columns are dropped
    ''' and only C0 is added with the new type. addcolumns then rebuilds the grid columns and,
    ''' through cmbBlockList_ClickEvent, xReDim pads the table with columns of the new type.
    ''' Example: moving from outcome 1 to outcome 2 keeps String, so only the data is reloaded.
    ''' Column 1 always exists because Load adds C0.
    ''' </summary>
    Private Sub cmbTestOutcome_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbTestOutcome.SelectedIndexChanged
        Dim oldtype, newtype As Type
        Try

            oldtype = DieMapXAR.Columns(1).DataType
            If cmbTestOutcome.SelectedIndex <= 0 Then
                newtype = GetType([Boolean])
            Else
                newtype = GetType([String])
            End If
            If newtype IsNot oldtype Then
                While DieMapXAR.Columns.Count > 1
                    DieMapXAR.Columns.RemoveAt(1)
                End While
                DieMapXAR.Columns.Add("C0", newtype)
                addcolumns()
            End If

            If cmbBlockList.SelectedIndex >= 0 Then Call CopyToDieMapXAR(CrossRefAr(cmbBlockList.SelectedIndex))

        Catch ex As Exception
            Call ExceptionHandler("cmbTestOutcome_click", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the shown block and whether an outcome view is active to ApplySelToAllBlocks, then
    ''' reloads the grid from that block.
    ''' </summary>
    Private Sub cmdApplyToAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdApplyToAll.Click
        Try

            With objWaferDesc
                .ApplySelToAllBlocks(CrossRefAr(cmbBlockList.SelectedIndex), cmbTestOutcome.SelectedIndex > 0)
            End With

            Call CopyToDieMapXAR(CrossRefAr(cmbBlockList.SelectedIndex))
        Catch ex As Exception
            Call ExceptionHandler("cmdApply", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Moves to the child block under the current grid cell. The cell's user row ID and column
    ''' header are passed with trow and tcol to GetRealFromUserSTR. The values after that call are
    ''' compared with the BlockPt of each block whose ParentBlock is the shown block. If no child
    ''' matches, j ends at Blocks.Length and nothing changes. If the child is filtered out of the
    ''' combo, nothing changes either.
    ''' </summary>
    Private Sub cmdChild_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdChild.Click
        Dim tIndex, j As Short
        Dim DieID, ColHead As String
        Dim trow, tcol As Short

        With objWaferDesc
            tIndex = PrevIndex
            trow = CShort(grdDieMap.CurrentCell.RowIndex)
            tcol = CShort(grdDieMap.CurrentCell.ColumnIndex)
            ' Column 0 holds labels, so it is treated as the first data column.
            If tcol = 0 Then tcol = 1
            DieID = DieMapXAR.Rows(trow).Item(0).ToString
            ColHead = grdDieMap.Columns(tcol).HeaderText
            .GetRealFromUserSTR(DieID, ColHead, trow, tcol, .Blocks(tIndex).BlockName)
            For j = 0 To .Blocks.Length - 1
                If .Blocks(j).ParentBlock Is .Blocks(tIndex) Then
                    If (.Blocks(j).BlockPt.X = trow) And (.Blocks(j).BlockPt.Y = tcol) Then Exit For
                End If
            Next j
            If j < .Blocks.Length Then
                tIndex = j
                For j = 0 To .Blocks.Length - 1
                    If CrossRefAr(j) = tIndex Then
                        ' Selecting the child fires cmbBlockList_ClickEvent, which shows the child
                        ' block.
                        cmbBlockList.SelectedIndex = j
                        Exit Sub
                    End If
                Next
            End If
        End With
    End Sub

    ''' <summary>
    ''' In the enable view every die is disabled; in an outcome view every die's outcome is set to
    ''' 2. The enable flags are left as they are.
    ''' </summary>
    Private Sub cmdClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClear.Click
        Dim row, col As Short
        Try

            With objWaferDesc.Blocks(CrossRefAr(cmbBlockList.SelectedIndex))
                For row = 0 To .About.Rows - 1
                    For col = 0 To .About.Columns - 1
                        Dim DiePt As New Point(row, col)
                        If cmbTestOutcome.SelectedIndex <= 0 Then
                            .Item(DiePt) = False
                        Else
                            .TestOutcome(DiePt) = 2
                        End If
                    Next
                Next
            End With
            Call CopyToDieMapXAR(CrossRefAr(cmbBlockList.SelectedIndex))
            Call RefreshTotalSelected()
        Catch ex As Exception
            Call ExceptionHandler("cmdClear", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' A non-empty lblCopyMap is what lets Paste Map run.
    ''' </summary>
    Private Sub cmdCopyMap_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCopyMap.Click
        lblCopyMap.Text = cmbBlockList.Text
        CpyMapIndex = CrossRefAr(cmbBlockList.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Moves to the parent of the shown block and selects the parent's cell that holds this block.
    ''' BlockPt is converted to the user row ID and column header before the combo changes, because
    ''' selecting the parent rebuilds the grid. The row is found by matching column 0 and the column
    ''' by matching header text. A coordinate with no match stays 0. If the parent is not listed in
    ''' the combo, nothing happens.
    ''' </summary>
    Private Sub cmdGotoParent_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGotoParent.Click
        Dim j, xj, Tindex, ToIndex As Short
        Dim DieID, ColHead As String
        ' Here X holds the grid row index and Y the grid column index.
        Dim newcell As Point
        DieID = ""
        ColHead = ""

        With objWaferDesc

            Tindex = PrevIndex

            For j = 0 To .Blocks.Length - 1
                If .Blocks(j) Is .Blocks(Tindex).ParentBlock Then Exit For
            Next j
            If j < .Blocks.Length Then
                ToIndex = j
                For j = 0 To cmbBlockList.Items.Count - 1
                    If CrossRefAr(j) = ToIndex Then
                        objWaferDesc.GetUserFromRealSTR(DieID, ColHead, .Blocks(Tindex).BlockPt, .Blocks(CrossRefAr(j)).BlockName)
                        cmbBlockList.SelectedIndex = j
                        For xj = 0 To DieMapXAR.Rows.Count - 1
                            If DieMapXAR.Rows(xj).Item(0).ToString = DieID Then
                                newcell.X = xj
                                Exit For
                            End If
                        Next
                        For xj = 1 To grdDieMap.Columns.Count - 1
                            If grdDieMap.Columns(xj).HeaderText = ColHead Then
                                newcell.Y = xj
                                Exit For
                            End If
                        Next
                        ' Setting CurrentCell fires grdDieMap_CurrentCellChanged, which moves the
                        ' wafer marker.
                        grdDieMap.CurrentCell = grdDieMap.Rows(newcell.X).Cells(newcell.Y)
                        Exit Sub
                    End If
                Next
            End If
        End With
    End Sub

    ''' <summary>
    ''' Loads the copied block into the table, writes the table into the shown block with
    ''' CopyToBlock, then reloads the shown block. Cells are matched by grid position, so each
    ''' block's own row and column reversal applies on its side.
    ''' </summary>
    Private Sub cmdPasteMap_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPasteMap.Click
        If lblCopyMap.Text <> "" Then
            Call CopyToDieMapXAR(CpyMapIndex)
            Call CopyToBlock(CrossRefAr(cmbBlockList.SelectedIndex))
            Call CopyToDieMapXAR(CrossRefAr(cmbBlockList.SelectedIndex))
        End If
    End Sub

    ''' <summary>
    ''' After confirmation, resets the outcomes through ResetTestoutcomes and reruns the block
    ''' handler so the grid shows the new values.
    ''' </summary>
    Private Sub cmdResetMap_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdResetMap.Click
        Dim Q As String
        Q = "This will set test outcomes to UNTESTED on enabled dies in the entire wafer map. Do you wish to continue?"
        If gUserMSGBox(Q, vbYesNo, "TELWafer") = vbYes Then
            With objWaferDesc
                .ResetTestoutcomes()
            End With
            cmbBlockList_ClickEvent(cmbBlockList, New System.EventArgs())
        End If
    End Sub

    ''' <summary>
    ''' In the enable view every die is enabled; in an outcome view every die's outcome is set to 0.
    ''' </summary>
    Private Sub cmdSelectAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSelectAll.Click
        Dim row, col As Short
        Dim dievalue As Short
        Try

            With objWaferDesc.Blocks(CrossRefAr(cmbBlockList.SelectedIndex))
                dievalue = CShort(cmbTestOutcome.SelectedIndex)
                For row = 0 To .About.Rows - 1
                    For col = 0 To .About.Columns - 1
                        Dim DiePt As New Point(row, col)
                        If dievalue <= 0 Then
                            .Item(DiePt) = True
                        Else
                            .TestOutcome(DiePt) = 0
                        End If
                    Next
                Next
            End With
            Call CopyToDieMapXAR(CrossRefAr(cmbBlockList.SelectedIndex))
            Call RefreshTotalSelected()
        Catch ex As Exception
            Call ExceptionHandler("cmdSelectAll", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' The button is disabled while the query runs. Parameters are stored, SQLUpdate is applied to
    ''' the shown block, and they are restored before the grid is reloaded.
    ''' </summary>
    Private Sub cmdSQLSelect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSQLSelect.Click
        cmdSQLSelect.Enabled = False
        ' store the previous block just in case
        objWaferDesc.StoreParameters(PrevIndex)
        objWaferDesc.SQLUpdate(txtSQLSelect.Text, PrevIndex)
        objWaferDesc.RestoreParameters(PrevIndex)
        Call CopyToDieMapXAR(PrevIndex)
        cmdSQLSelect.Enabled = True
    End Sub

    ''' <summary>
    ''' Builds the structure tree. A structure with an empty ParentStructure becomes a root, and any
    ''' other becomes a child of its parent's node. Passes repeat until every structure is added, so
    ''' a child listed before its parent is added in a later pass. Example: with [B under A, A],
    ''' pass 1 adds A and skips B, and pass 2 adds B. Every node starts checked, so every block is
    ''' listed.
    ''' </summary>
    Private Sub RefreshTVNodes()
        Dim j As Short
        Dim blkinfo As clsBlockInfo
        Dim Nodes As New List(Of String)
        Try

            tvWFBlocks.Nodes.Clear()
            Do
                For j = 0 To objWaferDesc.NumberOfStructures - 1
                    blkinfo = objWaferDesc.GetWaferStructure(j, "")
                    If Not (Nodes.Contains(blkinfo.StrName)) Then
                        If blkinfo.ParentStructure = "" Then
                            tvWFBlocks.Nodes.Add(blkinfo.StrName, blkinfo.StrName).Checked = True
                            Nodes.Add(blkinfo.StrName)
                        Else
                            If Nodes.Contains(blkinfo.ParentStructure) Then
                                LookupNodeRec(tvWFBlocks.Nodes, blkinfo.ParentStructure).Nodes.Add(blkinfo.StrName, blkinfo.StrName).Checked = True
                                Nodes.Add(blkinfo.StrName)
                            End If
                        End If
                    End If
                Next

            Loop Until Nodes.Count = objWaferDesc.NumberOfStructures
        Catch ex As Exception
            Call ExceptionHandler("RefreshTVNodes", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Load order matters. The table gets its R and C0 columns before binding, the tree and grid
    ''' columns are built, and every column except the labels is hidden. Then the combo is filled
    ''' and the outcome index is set to 0. Handlers fired by those steps return early or only reload
    ''' data. The explicit call after formLoaded shows the first block.
    ''' </summary>
    Private Sub frmWaferSliderMap_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            If DynamicInBlocks Then
                _btnLoadDy.Text = "Display Dynamic Map"
                _btnLoadDy.ForeColor = System.Drawing.Color.Red
                DymapLoadedShowDefault = True
            End If

            Call DoubleBufferedDGV(grdDieMap, True)
            grdDieMap.AutoGenerateColumns = False
            ' A column added before any data columns is column 0, the row-label column.
            DieMapXAR.Columns.Add("R", GetType([String]))   'for the row labels
            DieMapXAR.Columns.Add("C0", GetType([Boolean]))   'always have at least one column
            ' Attaches the grid copy/paste helper and keeps a reference to it for the form's
            ' lifetime.
            EnhGrid = New Quasi97.clsGridCopyPaste(grdDieMap)
            grdDieMap.DataSource = DieMapXAR
            Call RefreshTVNodes()
            Call objWaferDesc.MaxNumberofHeadsperRow()
            addcolumns()
            For Each col As DataGridViewColumn In grdDieMap.Columns
                col.Visible = False
            Next
            grdDieMap.Columns(0).Visible = True
            SubFilterBlocks()

            If cmbBlockList.Items.Count > 0 Then
                cmbBlockList.SelectedIndex = 0
            End If
            cmbTestOutcome.SelectedIndex = 0
            formLoaded = True
            Call cmbBlockList_ClickEvent(cmbBlockList, New System.EventArgs())
        Catch ex As Exception
            Call ExceptionHandler("Form_Load", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Both paths clear the shared dynamic-map flags and reset the button colour. With no block
    ''' selected, the default die map is restored first when NeedRestoreDefault is set. With a block
    ''' selected, that block's parameters are stored before the flags are cleared.
    ''' </summary>
    Private Sub frmWaferSliderMap_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        If cmbBlockList.SelectedIndex < 0 Then

            'If any block has the dynamic map load then reload it
            If NeedRestoreDefault Then objWaferDesc.RestoreDefaultDieMap()

            'reset all flags
            ViewingDynamic = False
            DisplayingDynamic = False
            NeedRestoreDefault = False
            DymapLoadedShowDefault = False
            _btnLoadDy.ForeColor = System.Drawing.Color.Black
            Exit Sub
        End If

        Try

            'reset all flags
            ViewingDynamic = False
            objWaferDesc.StoreParameters(CrossRefAr(cmbBlockList.SelectedIndex))
            DisplayingDynamic = False
            NeedRestoreDefault = False
            DymapLoadedShowDefault = False
            _btnLoadDy.ForeColor = System.Drawing.Color.Black

        Catch ex As Exception
            Call ExceptionHandler("Closing", ex, ErrModId)
        End Try

    End Sub

    ''' <summary>
    ''' Counts the enabled dies of the shown block and, among them, the ones whose outcome equals
    ''' the outcome index minus one, with the enable view using outcome 0. Example: outcome index 3
    ''' counts dies with TestOutcome 2. The counters start at the Short default of 0.
    ''' </summary>
    Private Sub RefreshTotalSelected()
        Dim r, c As Short
        Dim Enabled, Test As Short
        Dim TestVal As Short
        TestVal = CShort(cmbTestOutcome.SelectedIndex - 1)
        If TestVal < 0 Then TestVal = 0
        With objWaferDesc.Blocks(PrevIndex)
            For r = 0 To .About.Rows - 1
                For c = 0 To .About.Columns - 1
                    Dim DiePt As New Point(r, c)
                    If .Item(DiePt) Then
                        Enabled += 1
                        If .TestOutcome(DiePt) = TestVal Then Test += 1
                    End If
                Next
            Next
        End With
        lblDiesTotal.Text = "ON: " & CStr(Enabled) & "  TestOut:" & CStr(Test)
    End Sub

    ''' <summary>
    ''' Only top-level nodes are tested. If none is left checked, the node just changed is checked
    ''' again, which raises this event once more and refilters. Otherwise the combo is refiltered at
    ''' once.
    ''' </summary>
    Private Sub tvWFBlocks_AfterCheck(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles tvWFBlocks.AfterCheck
        Dim CheckedNode As TreeNode = eventArgs.Node
        Dim j As Short
        For j = 0 To tvWFBlocks.Nodes.Count - 1
            If tvWFBlocks.Nodes(j).Checked Then Exit For
        Next j
        If j >= tvWFBlocks.Nodes.Count Then
            gUserMSGBox("You must have at least one block type selected", MsgBoxStyle.OkOnly, "TELWafer")
            CheckedNode.Checked = True
            Exit Sub
        End If
        SubFilterBlocks()
    End Sub

    ''' <summary>
    ''' In outcome views, a data cell is painted lime when its text equals the outcome index minus
    ''' one, the same value RefreshTotalSelected counts. Example: index 2 highlights cells showing
    ''' "1".
    ''' </summary>
    Private Sub grdDieMap_CellFormatting(sender As Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles grdDieMap.CellFormatting
        Try
            If cmbTestOutcome.SelectedIndex > 0 And e.ColumnIndex > 0 Then
                e.CellStyle.BackColor = IIf((e.Value = (cmbTestOutcome.SelectedIndex - 1).ToString), Color.Lime, SystemColors.Window)
            End If
        Catch ex As Exception
            Call ExceptionHandler("grdDieMap_CellFormatting", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Check box edits are committed at once so the value reaches DieMapXAR without leaving the
    ''' cell. With row or column selection on, the value is copied across the block's width or
    ''' height in the table. The whole table is then written to the block.
    ''' </summary>
    Private Sub grdDieMap_CurrentCellDirtyStateChanged(sender As Object, e As System.EventArgs) Handles grdDieMap.CurrentCellDirtyStateChanged
        If grdDieMap.CurrentCell IsNot Nothing AndAlso (TypeOf grdDieMap.CurrentCell Is DataGridViewCheckBoxCell And grdDieMap.IsCurrentCellDirty) Then
            grdDieMap.CommitEdit(DataGridViewDataErrorContexts.Commit)
            Try
                Dim j, k, bcolndx, browndx As Short
                Dim dievalue As Boolean
                bcolndx = CShort(grdDieMap.CurrentCell.ColumnIndex)
                browndx = CShort(grdDieMap.CurrentCell.RowIndex)
                j = bcolndx : k = browndx
                dievalue = CBool(grdDieMap.CurrentCell.Value)
                With objWaferDesc.Blocks(CrossRefAr(cmbBlockList.SelectedIndex))
                    If chkRowSel.Checked Then
                        For j = 0 To .About.Columns - 1
                            ' Data columns start at 1 because column 0 holds the row label.
                            DieMapXAR.Rows(browndx).Item(1 + j) = dievalue
                        Next
                    End If
                    If chkColSel.Checked Then
                        For k = 0 To .About.Rows - 1
                            DieMapXAR.Rows(k).Item(bcolndx) = dievalue
                        Next
                    End If
                End With
                CopyToBlock(CrossRefAr(cmbBlockList.SelectedIndex))
                If chkColSel.Checked Or chkRowSel.Checked Then
                    ' The grid is repainted so the cells changed in bulk show their new values.
                    grdDieMap.Invalidate()
                End If
            Catch ex As Exception
                Call ExceptionHandler("grdDieMap_AfterColUpdate", ex, ErrModId)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' For a data cell, the row's label and the column's header text are used as the die row and
    ''' column for ShowWafPos.
    ''' </summary>
    Private Sub grdDieMap_CurrentCellChanged(sender As Object, e As System.EventArgs) Handles grdDieMap.CurrentCellChanged
        Dim r, c As Short
        If grdDieMap.CurrentCell Is Nothing Then Exit Sub
        r = CShort(grdDieMap.CurrentCell.RowIndex)
        c = CShort(grdDieMap.CurrentCell.ColumnIndex)
        'If only 1 block is selected this will show its location
        If Not (c > 0 And r >= 0) Then Exit Sub
        ShowWafPos(PrevIndex, DieMapXAR.Rows(r).Item(0), CShort(grdDieMap.Columns(c).HeaderText))
    End Sub

    ''' <summary>
    ''' Rebuilds every grid column after the first one, adding MaxNumberofHeadsperRow columns. Check
    ''' box columns are used in the enable view and text columns otherwise. Column n has header n
    ''' and is bound to table column "C" &amp; n. The closing call to the block handler reshapes the
    ''' table and hides the columns past the block's width; it returns early during Load or when no
    ''' block is selected.
    ''' </summary>
    Private Sub addcolumns()
        Dim column As DataGridViewColumn
        Dim n As Integer
        Dim maxh As Integer = objWaferDesc.MaxNumberofHeadsperRow
        grdDieMap.SuspendLayout()
        While grdDieMap.Columns.Count > 1
            grdDieMap.Columns.RemoveAt(1)
        End While
        For n = 0 To maxh - 1
            If cmbTestOutcome.SelectedIndex < 1 Then
                ' The False argument makes the check box two-state.
                column = New DataGridViewCheckBoxColumn(False)
            Else
                column = New DataGridViewTextBoxColumn()
            End If
            column.HeaderText = n.ToString
            column.Width = 25
            column.DataPropertyName = "C" & n.ToString
            grdDieMap.Columns.Add(column)
            column.Visible = True
        Next
        cmbBlockList_ClickEvent(Nothing, Nothing)
        grdDieMap.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Writes a timestamped .dymap file next to the setup file. Each block gets one line, written
    ''' row by row, with "0" for an enabled die and "1" for a disabled one. Example: a 2x3 block
    ''' with only die (1,2) disabled writes "000001". When BlockNameList is set, a second file lists
    ''' each block's StrName, one per line, in the same block order.
    ''' </summary>
    Private Sub btnGenerateMap(sender As Object, e As System.EventArgs) Handles _btnGenerateMap.Click
        Try

            Dim sFilename As String = IO.Path.GetFileNameWithoutExtension(objWaferDesc.SetupName)
            Dim newFile As String
            newFile = "Wafer Map_" & sFilename & Date.Now.ToString("_yyyy-MM-dd_HH.mm.ss") & ".dymap"
            Dim strSavePath As String = IO.Path.GetDirectoryName(objWaferDesc.SetupName) & "\" & newFile

            ' Write a new text file Using the default Encoding.
            Dim fsWaferMap As System.IO.StreamWriter

            ' The second argument opens the file for appending.
            fsWaferMap = My.Computer.FileSystem.OpenTextFileWriter(strSavePath, True)
            With fsWaferMap
                For i As Integer = 0 To UBound(objWaferDesc.Blocks)
                    Dim BlockStringBuilder As New System.Text.StringBuilder
                    With objWaferDesc.Blocks(i)
                        For j As Integer = 0 To .About.Rows - 1
                            For k As Integer = 0 To .About.Columns - 1
                                If .Item(New Point(j, k)) Then
                                    BlockStringBuilder.Append("0")  'enabled
                                Else
                                    BlockStringBuilder.Append("1") 'disabled
                                End If
                            Next
                        Next
                    End With

                    ' WriteLine writes the builder's text, so a block with no dies gives an empty
                    ' line.
                    .WriteLine(BlockStringBuilder)
                Next
                .Close()
                If BlockNameList Then
                    Dim newFileList As String = "Block List_" & sFilename & Date.Now.ToString("_yyyy-MM-dd_HH.mm.ss") & ".txt"
                    Dim strSaveListPath As String = IO.Path.GetDirectoryName(objWaferDesc.SetupName) & "\" & newFileList

                    ' Write a new text file Using the default Encoding.
                    Dim fsWaferList As System.IO.StreamWriter
                    fsWaferList = My.Computer.FileSystem.OpenTextFileWriter(strSaveListPath, True)
                    With fsWaferList
                        For i As Integer = 0 To UBound(objWaferDesc.Blocks)
                            Dim BlockListBuilder As New System.Text.StringBuilder
                            BlockListBuilder.Append(objWaferDesc.Blocks(i).About.StrName)
                            .WriteLine(BlockListBuilder)
                        Next
                        .Close()
                        MsgBox("Wafer Map and Block List Generated at: " & System.Environment.NewLine & strSavePath & System.Environment.NewLine & _
                               System.Environment.NewLine & "and " & System.Environment.NewLine & System.Environment.NewLine & strSaveListPath)
                    End With
                Else
                    MsgBox("Wafer Map Generated at:" & System.Environment.NewLine & strSavePath)
                End If
            End With
        Catch ex As Exception
            Call ExceptionHandler("btnGenerateMap", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Toggles on DisplayingDynamic and DynamicInBlocks. If a dynamic map is already held in the
    ''' blocks, the button swaps between it and the default map, backing up the default first.
    ''' Otherwise it loads a chosen .dymap file or restores the default. After each change the block
    ''' handler reloads the grid, and if nothing is selected the first block is selected and
    ''' reloaded. Early exits re-enable the button themselves.
    ''' </summary>
    Private Sub btnLoadDynamic(sender As Object, e As System.EventArgs) Handles _btnLoadDy.Click

        _btnLoadDy.Enabled = False
        If Not DisplayingDynamic And DynamicInBlocks Then
            _btnLoadDy.Text = "Display Default Map"
            _btnLoadDy.ForeColor = System.Drawing.Color.Black
            objWaferDesc.BackupDefaultDieMap()
            'Map was loaded in ConfiG_setups but needs to be done here b/c another map had since been loaded in waferslider.
            objWaferDesc.RestoreDynamicDieMap()
            DymapLoadedShowDefault = False
            ' The block handler stores PrevIndex's parameters before reloading the grid from the
            ' block data just swapped in.
            cmbBlockList_ClickEvent(cmbBlockList, New System.EventArgs)

            If cmbBlockList.SelectedIndex < 0 Then
                cmbBlockList.SelectedIndex = 0
                cmbBlockList_ClickEvent(cmbBlockList, New System.EventArgs)
            End If

            DisplayingDynamic = True
            NeedRestoreDefault = True

        ElseIf DisplayingDynamic And DynamicInBlocks Then
            _btnLoadDy.Text = "Display Dynamic Map"
            _btnLoadDy.ForeColor = System.Drawing.Color.Red
            'you already have a loaded map during start and want to display the new default map
            objWaferDesc.RestoreDefaultDieMap()
            DymapLoadedShowDefault = True
            cmbBlockList_ClickEvent(cmbBlockList, New System.EventArgs)
            If cmbBlockList.SelectedIndex < 0 Then
                cmbBlockList.SelectedIndex = 0
                cmbBlockList_ClickEvent(cmbBlockList, New System.EventArgs)
            End If
            DymapLoadedShowDefault = False
            DisplayingDynamic = False
            NeedRestoreDefault = False

        ElseIf Not DisplayingDynamic And Not DynamicInBlocks Then
            _btnLoadDy.Text = "Display Default Map"
            _btnLoadDy.ForeColor = System.Drawing.Color.Black
            objWaferDesc.BackupDefaultDieMap()

            Dim Filename As String
            Dim OpenFileDialog As New OpenFileDialog
            OpenFileDialog.RestoreDirectory = False
            OpenFileDialog.Title = "Browse Wafer Maps"
            OpenFileDialog.Filter = "Wafer Map Files (*.dymap) | *.dymap"
            ' The dialog result is not read; an empty FileName is how cancelling is detected.
            OpenFileDialog.ShowDialog()

            If (Len(OpenFileDialog.FileName) = 0) Then
                _btnLoadDy.Text = "Load Map File"
                _btnLoadDy.Enabled = True
                Exit Sub
            Else
                Filename = OpenFileDialog.FileName
            End If
            OpenFileDialog = Nothing
            objWaferDesc.ReadDynamicMap(Filename)
            DisplayingDynamic = True
            NeedRestoreDefault = True
            ViewingDynamic = True
            ' When BadDymapFlag is set, the grid is still refreshed and the flags are then rolled
            ' back below.
            If BadDymapFlag Then ViewingDynamic = False
            cmbBlockList_ClickEvent(cmbBlockList, New System.EventArgs)

            If cmbBlockList.SelectedIndex < 0 Then
                cmbBlockList.SelectedIndex = 0
                cmbBlockList_ClickEvent(cmbBlockList, New System.EventArgs)
            End If

            ' The flag is cleared here, and the button returns to its load state with the default
            ' map flags restored.
            If BadDymapFlag Then
                BadDymapFlag = False
                DisplayingDynamic = False
                NeedRestoreDefault = False
                ViewingDynamic = False
                _btnLoadDy.Text = "Load Map File"
                _btnLoadDy.Enabled = True
                Exit Sub
            End If

        ElseIf DisplayingDynamic And Not DynamicInBlocks Then
            _btnLoadDy.Text = "Load Map File"
            _btnLoadDy.ForeColor = System.Drawing.Color.Black
            objWaferDesc.RestoreDefaultDieMap()
            ViewingDynamic = False
            cmbBlockList_ClickEvent(cmbBlockList, New System.EventArgs)

            If cmbBlockList.SelectedIndex < 0 Then
                cmbBlockList.SelectedIndex = 0
                cmbBlockList_ClickEvent(cmbBlockList, New System.EventArgs)
            End If
            DisplayingDynamic = False
            NeedRestoreDefault = False

        End If
        _btnLoadDy.Enabled = True
    End Sub

End Class

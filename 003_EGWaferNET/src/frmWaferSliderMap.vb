' Shows one block of the wafer description as a grid of dies, either as Boolean enable flags or as
' test-outcome text, depending on cmbTestOutcome. The combo list offers only blocks whose
' structure type is checked in the tree. The DataTable DieMapXAR sits between grid and block:
' CopyToDieMapXAR fills it from the block, reversing row or column order when a pitch is negative,
' and CopyToBlock writes it back through the same mapping. CrossRefAr turns combo positions into
' real block indices, and PrevIndex holds the block on screen, whose parameters are stored before
' another is shown. Buttons bulk-edit dies, copy and paste maps, step between parent and child
' blocks, run an SQL update, write .dymap and block-list files, and switch between default and
' dynamic maps through shared flags.
Imports System.Text
Imports System.IO

Friend Class frmWaferSliderMap
    Inherits System.Windows.Forms.Form

    Dim EnhGrid As Quasi97.clsGridCopyPaste
    Const ErrModId As String = "frmWaferSliderMap: "
    ''' <summary>
    ''' Column 0 ("R") holds each row's user label; columns "C0", "C1" and so on hold die cells,
    ''' Boolean in the enable view and String in the outcome view, and are bound to grid columns by
    ''' DataPropertyName.
    ''' </summary>
    Dim DieMapXAR As New DataTable
    ''' <summary>
    ''' Real block index recorded by Copy Map and read back by Paste Map.
    ''' </summary>
    Dim CpyMapIndex As Short
    ''' <summary>
    ''' Real index into objWaferDesc.Blocks of the block on screen; it starts at 0 and is set by the
    ''' selection handler.
    ''' </summary>
    Dim PrevIndex As Short
    ''' <summary>
    ''' Maps a combo position to a real block index. It is sized to the block count, but only the
    ''' first Items.Count entries are filled.
    ''' </summary>
    Dim CrossRefAr() As Short
    ''' <summary>
    ''' Stays False until Load has built the table, the grid columns and the block list, so the
    ''' selection handler does nothing before then.
    ''' </summary>
    Dim formLoaded As Boolean = False

    ''' <summary>
    ''' Rebuilds the block combo from the blocks whose structure node is checked, and keeps the
    ''' previously selected block selected when it is still listed.
    ''' </summary>
    Private Sub SubFilterBlocks()

        Dim idx As Short, thestr As String
        Dim Prev As Short, newindex As Short
        Dim objWf As clsWaferDesc = objWaferDesc
        Dim thisNode As TreeNode

        If cmbBlockList.SelectedIndex >= 0 Then
            ' Read before the ReDim below, because ReDim without Preserve zeroes the array and the
            ' old entry would be lost.
            Prev = CrossRefAr(cmbBlockList.SelectedIndex)
        End If
        ReDim CrossRefAr(objWf.Blocks.Length - 1)

        newindex = 0
        'if its not first time clear list
        cmbBlockList.Items.Clear()

        For idx = 0 To objWf.Blocks.Length - 1
            thestr = objWf.Blocks(idx).About.StrName
            thisNode = LookupNodeRec(Me.tvWFBlocks.Nodes, thestr)
            If Not (thisNode Is Nothing) Then
                If thisNode.Checked = True Then
                    cmbBlockList.Items.Add(objWaferDesc.GetUsrBlockFromReal(objWf.Blocks(idx).BlockName()))
                    CrossRefAr(cmbBlockList.Items.Count - 1) = idx
                    ' Example: block 5 was selected and only blocks 2 and 5 are checked; the list
                    ' becomes [2, 5] and newindex is 1.
                    If idx = Prev Then
                        newindex = cmbBlockList.Items.Count - 1
                    End If
                End If
            End If
        Next idx

        ' If the old block is no longer listed, newindex stays 0 and the first entry is taken; for
        ' an empty list 0 < 0 fails and nothing is selected. Clear left the selection at -1, so
        ' this assignment is a change and the selection handler reloads the grid.
        If newindex < cmbBlockList.Items.Count Then
            Me.cmbBlockList.SelectedIndex = newindex
        End If

        objWf = Nothing

    End Sub


    ''' <summary>
    ''' Moves the red marker shpRefBlock over shpWafer to the position of die (blockPt, blockCol) of
    ''' block blkNum, sized to one die pitch.
    ''' </summary>
    Private Sub ShowWafPos(ByRef blkNum As Short, ByRef blockPt As Short, ByRef blockCol As Short)
        ' PUT RED BOX INSIDE WAFER POS
        Dim blkXY As PointF
        Dim ScaleImage As Single
        Dim blk As clsBlock

        ' Pixels per unit: wafer diameter times 1000 spans the shape's width. Example: width 400
        ' and diameter 100 give 0.004, so a 2000 pitch is 8 pixels and is raised to the 25-pixel
        ' minimum below.
        ScaleImage = shpWafer.Width / (objWaferDesc.WaferDiameter * 1000)
        blk = objWaferDesc.Blocks(blkNum)
        shpRefBlock.Width = Math.Abs(blk.About.ColPitch * ScaleImage)
        shpRefBlock.Height = Math.Abs(blk.About.RowPitch * ScaleImage)
        If shpRefBlock.Width < 25 Then
            shpRefBlock.Width = 25
        End If
        If shpRefBlock.Height < 25 Then
            shpRefBlock.Height = 25
        End If
        ' blkXY is passed to DieXYPosition and then read as the die's offset from the wafer
        ' centre.
        blk.DieXYPosition(New Point(blockPt, blockCol), blkXY)
        ' With a negative pitch the offset moves back by one pitch, so the corner that Left and
        ' Top set lies on the lower-coordinate side of the die.
        If blk.About.ColPitch < 0.0 Then
            blkXY.X = blkXY.X + blk.About.ColPitch
        End If
        If blk.About.RowPitch < 0.0 Then
            blkXY.Y = blkXY.Y + blk.About.RowPitch
        End If
        ' The centre of shpWafer is the origin, and Y is added as is, so a larger Y places the
        ' marker lower on screen.
        shpRefBlock.Top = shpWafer.Top + shpWafer.Height / 2 + blkXY.Y * ScaleImage
        shpRefBlock.Left = shpWafer.Left + shpWafer.Width / 2 + blkXY.X * ScaleImage

    End Sub

    Private Sub cmbBlockList_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbBlockList.SelectedIndexChanged
        Dim curnumblocks As Short
        Dim startidx As Short
        Dim colidx As Short
        Dim Namestr As String
        Dim outstr As String


        Namestr = ""
        outstr = ""

        Try

            ' Setting SelectedIndex in Load, and the call from addcolumns, arrive here before the
            ' grid is ready; the explicit call at the end of Load does the first real fill.
            If Not formLoaded Then Exit Sub

            If cmbBlockList.SelectedIndex < 0 Then
                Exit Sub
            End If

            ' if already something selected, save it and reset page
            If PrevIndex >= 0 Then
                ' PrevIndex still names the outgoing block here, so its parameters are saved
                ' before it is replaced.
                objWaferDesc.StoreParameters(PrevIndex)
            End If

            grdDieMap.Text = "Die Map for " & cmbBlockList.Text

            ToolTip1.SetToolTip(cmbBlockList, cmbBlockList.Items.Item(cmbBlockList.SelectedIndex))

            PrevIndex = CrossRefAr(cmbBlockList.SelectedIndex)

            ' The marker starts at die (0,0) of the new block until a grid cell is chosen.
            ShowWafPos(PrevIndex, 0, 0)

            Me.chkBlockEnabled.Checked = objWaferDesc.Blocks(PrevIndex).Enabled()

            CopyToDieMapXAR(PrevIndex)

            grdDieMap.DataSource = DieMapXAR

            With objWaferDesc.Blocks(PrevIndex)
                curnumblocks = .About.Columns

                ' With a negative column pitch, grid column 1 shows the last real column, matching
                ' the right-to-left fill in CopyToDieMapXAR.
                If (.About.ColPitch < 0.0) Then
                    startidx = .About.Columns - 1
                Else
                    startidx = 0
                End If

                ' Grid column 0 is the row label, so die columns are 1 to Columns. Example: 3
                ' columns with negative pitch give grid columns 1, 2 and 3 the labels of real
                ' columns 2, 1 and 0.
                For colidx = 1 To curnumblocks
                    ' Namestr is read after this call as the header for real column startidx.
                    objWaferDesc.GetUserFromRealSTR(outstr, Namestr, New Point(startidx, startidx), .BlockName())
                    grdDieMap.Columns(colidx).Visible = True
                    grdDieMap.Columns(colidx).HeaderText = Namestr

                    If (.About.ColPitch < 0.0) Then
                        startidx = startidx - 1
                    Else
                        startidx = startidx + 1
                    End If
                Next colidx


                ' The grid has one die column per maximum heads per row (see addcolumns), so the
                ' columns beyond this block's width are hidden. Example: a maximum of 8 and a
                ' 5-column block hide columns 6 to 8.
                For colidx = (1 + .About.Columns) To (grdDieMap.Columns.Count - 1)
                    grdDieMap.Columns(colidx).Visible = False
                Next colidx

            End With

            RefreshTotalSelected()

        Catch ex As Exception
            ExceptionHandler("cmbBlockList_Click", ex, ErrModId)
        End Try

    End Sub

    ''' <summary>
    ''' Fills DieMapXAR from block Index: one table row per die row, with the label in column 0 and
    ''' die cells after it, in display order set by the pitch signs.
    ''' </summary>
    Private Sub CopyToDieMapXAR(ByRef Index As Short)
        Dim colidx, outputrow, outputcols As Short
        Dim rowidx As Short
        Dim outcome As Short
        Dim outstr As String
        Dim rowinc As Short
        Dim colinc As Short
        Dim blk As clsBlock

        outstr = ""

        blk = objWaferDesc.Blocks(Index)
        ' Rows rows and Columns + 1 columns: the label column plus one per die.
        xReDim(DieMapXAR, blk.About.Rows - 1, blk.About.Columns - 1 + 1)

        If (blk.About.RowPitch < 0) Then
            rowinc = -1
        Else
            rowinc = 1
        End If

        If (blk.About.ColPitch < 0) Then
            colinc = -1
        Else
            colinc = 1
        End If

        ' Combo index 0 gives -1, the enable view; index k gives outcome k - 1.
        outcome = Me.cmbTestOutcome.SelectedIndex - 1

        ' Example: 4 rows with negative RowPitch put real row 0 in table row 3 and real row 3 in
        ' table row 0.
        If (rowinc > 0) Then
            outputrow = 0
        Else
            outputrow = blk.About.Rows - 1
        End If

        For rowidx = 0 To blk.About.Rows - 1
            ' outstr receives the user label of real row rowidx.
            objWaferDesc.GetUserFromRealSTR(outstr, CStr(0), New Point(rowidx, rowidx), blk.BlockName())

            DieMapXAR.Rows(outputrow).Item(0) = outstr

            If (colinc > 0) Then
                outputcols = 1 ' left column is the R column
            Else
                ' Columns - 1 + 1 is the last die column, so a negative pitch fills from the
                ' right.
                outputcols = blk.About.Columns - 1 + 1
            End If

            For colidx = 0 To blk.About.Columns - 1

                ' The enable view writes the Boolean flag; the outcome view writes the outcome
                ' only for enabled dies and leaves disabled ones blank.
                If outcome < 0 Then
                    DieMapXAR.Rows(outputrow).Item(outputcols) = blk.Die(New Point(rowidx, colidx))
                ElseIf blk.Die(New Point(rowidx, colidx)) Then
                    DieMapXAR.Rows(outputrow).Item(outputcols) = blk.TestOutcome(New Point(rowidx, colidx))
                Else
                    DieMapXAR.Rows(outputrow).Item(outputcols) = ""
                End If

                outputcols = outputcols + colinc
            Next colidx

            outputrow = outputrow + rowinc

        Next rowidx

        blk = Nothing

    End Sub

    ''' <summary>
    ''' Writes DieMapXAR back into block Index through the same row and column mapping as
    ''' CopyToDieMapXAR, so a table filled by it round-trips cell for cell.
    ''' </summary>
    Private Sub CopyToBlock(ByRef Index As Short)
        Dim colidx, outputrow, outputcols As Short
        Dim rowidx As Short
        Dim outcome As Short
        Dim rowinc As Short
        Dim colinc As Short
        Dim blk As clsBlock

        blk = objWaferDesc.Blocks(Index)
        ' The table is trimmed or padded to this block's size before reading. A map pasted from a
        ' block with other dimensions keeps only the overlapping cells. A padded cell, or a blank
        ' one (a disabled die of a pasted map), leaves its die as it is.
        xReDim(DieMapXAR, blk.About.Rows - 1, blk.About.Columns - 1 + 1)

        If (blk.About.RowPitch < 0) Then
            rowinc = -1
        Else
            rowinc = 1
        End If
        If (blk.About.ColPitch < 0) Then
            colinc = -1
        Else
            colinc = 1
        End If

        ' Same -1 for the enable view as in CopyToDieMapXAR.
        outcome = cmbTestOutcome.SelectedIndex - 1

        If (rowinc > 0) Then
            outputrow = 0
        Else
            outputrow = blk.About.Rows - 1
        End If

        For rowidx = 0 To blk.About.Rows - 1

            If (colinc > 0) Then
                outputcols = 1 ' left column is the row column
            Else
                outputcols = blk.About.Columns - 1 + 1
            End If
            For colidx = 0 To blk.About.Columns - 1

                If outcome < 0 Then
                    ' In the enable view each non-null cell overwrites the die's enable flag,
                    ' including a False.
                    If Not IsDBNull(DieMapXAR.Rows(outputrow).Item(outputcols)) Then blk.Die(New Point(rowidx, colidx)) = DieMapXAR.Rows(outputrow).Item(outputcols)
                ElseIf blk.Die(New Point(rowidx, colidx)) And DieMapXAR.Rows(outputrow).Item(outputcols).ToString <> "" Then
                    blk.TestOutcome(New Point(rowidx, colidx)) = DieMapXAR.Rows(outputrow).Item(outputcols)
                End If

                outputcols = outputcols + colinc
            Next colidx

            outputrow = outputrow + rowinc
        Next rowidx

        blk = Nothing

        RefreshTotalSelected()

    End Sub

    ''' <summary>
    ''' Switching between the enable view (index 0 or less) and an outcome view changes the die
    ''' columns' type between Boolean and String, so the table and grid columns are rebuilt.
    ''' </summary>
    Private Sub cmbTestOutcome_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbTestOutcome.SelectedIndexChanged
        Dim ftype1 As Type
        Dim ftype2 As Type

        Try
            ftype1 = DieMapXAR.Columns(1).DataType
            If Me.cmbTestOutcome.SelectedIndex <= 0 Then
                ftype2 = GetType(Boolean)
            Else
                ftype2 = GetType(String)
            End If

            If ftype2 <> ftype1 Then
                ' Removes every die column and keeps only "R"; the single "C0" added next has the
                ' new type, and xReDim adds the rest with the same type when the table is
                ' refilled.
                While DieMapXAR.Columns.Count > 1
                    DieMapXAR.Columns.RemoveAt(1)
                End While

                DieMapXAR.Columns.Add("C0", ftype2)

                ' Rebuilds grid columns as checkbox or text columns to match.
                addcolumns()
            End If
            ' Refills the table so the cells show the newly chosen view.
            If Me.cmbBlockList.SelectedIndex >= 0 Then
                CopyToDieMapXAR(CrossRefAr(Me.cmbBlockList.SelectedIndex))
            End If
        Catch ex As Exception
            ExceptionHandler("cmbTestOutcome_click", ex, ErrModId)
        End Try


    End Sub

    Private Sub cmdApplyToAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdApplyToAll.Click

        Try
            ' The second argument is True in any outcome view and False in the enable view.
            objWaferDesc.ApplySelToAllBlocks(CrossRefAr(Me.cmbBlockList.SelectedIndex), (Me.cmbTestOutcome.SelectedIndex > 0))
            CopyToDieMapXAR(CrossRefAr(Me.cmbBlockList.SelectedIndex))
        Catch ex As Exception
            ExceptionHandler("cmdApplyToAll_Click", ex, ErrModId)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the child block that sits at the current grid cell: it converts the cell's row label
    ''' and column header to a real position and looks for a block whose ParentBlock is the shown
    ''' block and whose BlockPt equals that position.
    ''' </summary>
    Private Sub cmdChild_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdChild.Click
        Dim idx As Short
        Dim PrevBlk, NewBlk As Short
        Dim BlockX As Short
        Dim BlockY As Short
        Dim DymapR As String
        Dim DymapC As String
        Dim objWf As clsWaferDesc = objWaferDesc

        PrevBlk = PrevIndex

        ' BlockX and BlockY are passed to GetRealFromUserSTR below and then compared with BlockPt
        ' as the real row and column.
        BlockX = Me.grdDieMap.CurrentCell.RowIndex
        BlockY = Me.grdDieMap.CurrentCell.ColumnIndex

        'Get COLUMN ROW
        DymapR = DieMapXAR.Rows(BlockX).Item(0)
        DymapC = grdDieMap.Columns(BlockY).HeaderText
        'Get Block FROM COL & ROW
        objWaferDesc.GetRealFromUserSTR(DymapR, DymapC, BlockX, BlockY, objWf.Blocks(PrevBlk).BlockName())


        'Determine New Block from ParentBlock & Row/Col
        For idx = 0 To objWf.Blocks.Length - 1
            ' Is compares object identity, so only blocks whose ParentBlock is this very object
            ' match.
            If objWf.Blocks(idx).ParentBlock Is objWf.Blocks(PrevBlk) Then
                If objWf.Blocks(idx).BlockPt.X = BlockX And objWf.Blocks(idx).BlockPt.Y = BlockY Then
                    Exit For
                End If
            End If
        Next

        ' idx is below Length only if the search loop exited early on a match; with no child at
        ' that die nothing changes.
        If idx < objWf.Blocks.Length Then
            NewBlk = idx
            For idx = 0 To objWf.Blocks.Length - 1
                ' Selecting the combo entry makes the selection handler store the current block
                ' and load the child.
                If CrossRefAr(idx) = NewBlk Then
                    Me.cmbBlockList.SelectedIndex = idx
                    Exit Sub
                End If
            Next idx
        End If

        objWf = Nothing

    End Sub

    ''' <summary>
    ''' In the enable view every die of the selected block is disabled; in an outcome view every
    ''' die's outcome is set to 2.
    ''' </summary>
    Private Sub cmdClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClear.Click
        Dim rowidx As Short
        Dim colidx As Short
        Dim blk As clsBlock
        Try

            blk = objWaferDesc.Blocks(CrossRefAr(Me.cmbBlockList.SelectedIndex))
            For rowidx = 0 To blk.About.Rows - 1
                For colidx = 0 To blk.About.Columns - 1
                    If (cmbTestOutcome.SelectedIndex <= 0) Then
                        blk.Die(New Point(rowidx, colidx)) = False
                    Else
                        blk.TestOutcome(New Point(rowidx, colidx)) = 2
                    End If
                Next
            Next rowidx
            blk = Nothing

            CopyToDieMapXAR(CrossRefAr(Me.cmbBlockList.SelectedIndex))
            RefreshTotalSelected()
        Catch ex As Exception
            ExceptionHandler("cmdClear_Click", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Only records the source block and shows its name; no data moves until Paste Map, which
    ''' treats a non-empty label as a copy being present.
    ''' </summary>
    Private Sub cmdCopyMap_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCopyMap.Click
        lblCopyMap.Text = Me.cmbBlockList.Text
        CpyMapIndex = CrossRefAr(cmbBlockList.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Selects the parent of the shown block and puts the grid cursor on the cell where the current
    ''' block sits within that parent.
    ''' </summary>
    Private Sub cmdGotoParent_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGotoParent.Click
        Dim idx As Short
        Dim coli As Short
        Dim curBlock As Short
        Dim BlockR, BlockC As String
        Dim RefBlkId As Short
        Dim CurSel As New Point(0, 0)

        BlockR = ""
        BlockC = ""

        'Determine New Block from ParentBlock & Row/Col
        Dim objWf As clsWaferDesc = objWaferDesc
        curBlock = PrevIndex
        For idx = 0 To objWf.Blocks.Length - 1
            If objWf.Blocks(idx) Is objWf.Blocks(curBlock).ParentBlock Then
                Exit For
            End If
        Next

        If idx < objWf.Blocks.Length Then
            RefBlkId = idx
            For idx = 0 To cmbBlockList.Items.Count - 1
                If CrossRefAr(idx) = RefBlkId Then

                    ' The labels are computed from the current block's BlockPt in the parent's
                    ' naming before the selection changes.
                    objWaferDesc.GetUserFromRealSTR(BlockR, BlockC, objWf.Blocks(curBlock).BlockPt, objWf.Blocks(CrossRefAr(idx)).BlockName())


                    ' This reloads DieMapXAR for the parent, so the label search below reads the
                    ' parent's rows.
                    Me.cmbBlockList.SelectedIndex = idx

                    ' If no label matches, CurSel keeps 0 and the cursor goes to the first row or
                    ' column.
                    For coli = 0 To DieMapXAR.Rows.Count - 1
                        If DieMapXAR.Rows(coli).Item(0) = BlockR Then
                            CurSel.X = coli
                        End If
                    Next
                    ' Starts at 1 to skip the row-label column.
                    For coli = 1 To grdDieMap.Columns.Count - 1
                        If grdDieMap.Columns(coli).HeaderText = BlockC Then
                            CurSel.Y = coli
                        End If
                    Next

                    grdDieMap.CurrentCell = grdDieMap.Rows(CurSel.X).Cells(CurSel.Y)
                    Exit Sub
                End If
            Next idx
        End If
        objWf = Nothing

    End Sub

    ''' <summary>
    ''' Fills the table from the copied block, writes it into the selected block (CopyToBlock trims
    ''' or pads it to this block's size), then refills the table from the selected block to show the
    ''' result.
    ''' </summary>
    Private Sub cmdPasteMap_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPasteMap.Click
        If lblCopyMap.Text <> "" Then
            CopyToDieMapXAR(CpyMapIndex)
            CopyToBlock(CrossRefAr(Me.cmbBlockList.SelectedIndex))
            CopyToDieMapXAR(CrossRefAr(Me.cmbBlockList.SelectedIndex))
        End If
    End Sub

    ''' <summary>
    ''' After a confirmed reset, the selection handler is rerun so the grid and counts show the new
    ''' outcomes.
    ''' </summary>
    Private Sub cmdResetMap_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdResetMap.Click
        If gUserMSGBox("This will set test outcomes to UNTESTED on enabled dies in the entire wafer map. Do you wish to continue?", MsgBoxStyle.YesNo, "EGWafer") = vbYes Then
            objWaferDesc.ResetTestoutcomes(True)
            cmbBlockList_ClickEvent(cmbBlockList, New System.EventArgs())
        End If
        ' Brings the form back above other windows after the message box.
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' Counterpart of Clear: the enable view enables every die of the selected block, and an
    ''' outcome view sets every die's outcome to 0.
    ''' </summary>
    Private Sub cmdSelectAll_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdSelectAll.Click
        Dim rowidx As Short
        Dim colidx As Short
        Dim blk As clsBlock
        Dim newoutcome As Short

        Try
            blk = objWaferDesc.Blocks(CrossRefAr(Me.cmbBlockList.SelectedIndex))
            newoutcome = cmbTestOutcome.SelectedIndex
            For rowidx = 0 To blk.About.Rows - 1
                For colidx = 0 To blk.About.Columns - 1
                    If (newoutcome <= 0) Then
                        blk.Die(New Point(rowidx, colidx)) = True
                    Else
                        blk.TestOutcome(New Point(rowidx, colidx)) = 0
                    End If
                Next
            Next rowidx
            blk = Nothing

            CopyToDieMapXAR(CrossRefAr(Me.cmbBlockList.SelectedIndex))
            RefreshTotalSelected()
        Catch ex As Exception
            ExceptionHandler("cmdSelectAll_Click", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the shown block's parameters, runs the SQL text against it and restores its
    ''' parameters, in that order, then refills the table; the button is disabled while this runs.
    ''' </summary>
    Private Sub cmdSQLSelect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSQLSelect.Click


        Me.cmdSQLSelect.Enabled = False
        objWaferDesc.StoreParameters(PrevIndex)
        objWaferDesc.SQLUpdate(Me.txtSQLSelect.Text, PrevIndex)
        objWaferDesc.RestoreParameters(PrevIndex)

        CopyToDieMapXAR(PrevIndex)

        Me.cmdSQLSelect.Enabled = True

    End Sub


    ''' <summary>
    ''' Rebuilds the structure tree. A structure with no parent becomes a root; any other is added
    ''' only once its parent node exists, so the outer loop repeats passes until every structure is
    ''' placed. Example: a child listed before its parent is added on the second pass. checklist
    ''' keeps a name from being added twice, every node starts checked, and each node's key is its
    ''' name, which LookupNodeRec uses.
    ''' </summary>
    Private Sub RefreshTVNodes()
        Dim iStr As Short
        Dim str As clsBlockInfo
        Dim checklist As New List(Of String)

        Dim thisNode As TreeNode
        Dim strblk As String

        Try
            thisNode = Nothing
            'Clear TreeView
            tvWFBlocks.Nodes.Clear()

            Do
                'Build MAP
                For iStr = 0 To objWaferDesc.NumberOfStructures - 1
                    str = objWaferDesc.GetWaferStructure(iStr, "")
                    strblk = str.StrName
                    If (Not checklist.Contains(strblk)) Then
                        If str.ParentStructure = "" Then 'Root
                            tvWFBlocks.Nodes.Add((strblk), (strblk)).Checked = True
                            checklist.Add(strblk)
                        ElseIf checklist.Contains(str.ParentStructure) Then
                            thisNode = LookupNodeRec(Me.tvWFBlocks.Nodes, str.ParentStructure)
                            thisNode.Nodes.Add((strblk), (strblk)).Checked = True
                            checklist.Add(strblk)
                        End If
                    End If
                Next iStr

            Loop Until (checklist.Count >= objWaferDesc.NumberOfStructures)

        Catch ex As Exception
            ExceptionHandler("RefreshTVNodes", ex, ErrModId)
        End Try

    End Sub


    ''' <summary>
    ''' Builds the table, grid columns, tree and block list, then does the first grid fill;
    ''' formLoaded is set only after all of these.
    ''' </summary>
    Private Sub frmWaferSliderMap_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim col As DataGridViewColumn
        Try

            ' SHOW DYNAMIC IN BLOCKS CHANGES THINGS CHANGE TO PANEL
            If DynamicInBlocks = True Then
                Me._btnLoadDynamic.Text = "Display Dynamic Map"
                Me._btnLoadDynamic.ForeColor = System.Drawing.Color.Red

                DymapLoadedShowDefault = True

            End If


            DoubleBufferedDGV(grdDieMap, True)
            ' Grid columns come only from addcolumns and bind to table columns through
            ' DataPropertyName.
            grdDieMap.AutoGenerateColumns = False
            DieMapXAR.Columns.Add("R", GetType(String))
            ' The first die column is Boolean, matching the enable view chosen below.
            DieMapXAR.Columns.Add("C0", GetType(Boolean))


            EnhGrid = New Quasi97.clsGridCopyPaste(grdDieMap)

            grdDieMap.DataSource = DieMapXAR

            ' The tree must exist before SubFilterBlocks, which lists only blocks of checked
            ' nodes.
            RefreshTVNodes()

            objWaferDesc.MaxNumberofHeadsperRow()

            ' addcolumns calls the selection handler, which returns at once because formLoaded is
            ' still False.
            addcolumns()
            ' Hides every die column; the selection handler later shows as many as the block has.
            For Each col In grdDieMap.Columns
                col.Visible = False
            Next col
            grdDieMap.Columns(0).Visible = True


            SubFilterBlocks() ' BOrrowed from RefreshBlocks

            ' so the DieGrid shows when a block is selected on the wafer
            If cmbBlockList.Items.Count > 0 Then
                cmbBlockList.SelectedIndex = 0
            End If

            ' Index 0 is the enable view.
            cmbTestOutcome.SelectedIndex = 0
            formLoaded = True
            ' This is not fired automatically, but is needed
            cmbBlockList_ClickEvent(cmbBlockList, New System.EventArgs())

        Catch ex As Exception
            ExceptionHandler("Form_Load", ex, ErrModId)
        End Try

    End Sub


    ''' <summary>
    ''' If no block is selected, no parameters are stored and only the dynamic-map flags are reset;
    ''' otherwise the selected block is stored first and the default map is restored if a dynamic
    ''' one replaced it.
    ''' </summary>
    Private Sub frmWaferSliderMap_FormClosing(ByVal eventSender As Object, ByVal eventArgs As FormClosingEventArgs) Handles Me.FormClosing

        If cmbBlockList.SelectedIndex < 0 Then

            If NeedRestoreDefault Then
                objWaferDesc.RestoreDefaultMap()
            End If

            viewingDynamic = False
            DisplayingDynamic = False
            NeedRestoreDefault = False
            DymapLoadedShowDefault = False
            Me._btnLoadDynamic.ForeColor = System.Drawing.Color.Black


            Exit Sub
        End If

        Try
            viewingDynamic = False
            objWaferDesc.StoreParameters(CrossRefAr(Me.cmbBlockList.SelectedIndex))
            If NeedRestoreDefault Then
                objWaferDesc.RestoreDefaultMap()
            End If
            DisplayingDynamic = False
            NeedRestoreDefault = False
            DymapLoadedShowDefault = False
            Me._btnLoadDynamic.ForeColor = System.Drawing.Color.Black
        Catch ex As Exception
            ExceptionHandler("unload", ex, ErrModId)
        End Try


    End Sub


    ''' <summary>
    ''' Counts the enabled dies of the shown block and, among them, those whose outcome equals the
    ''' selected one. In the enable view curoutcome is forced to 0. Example: 10 enabled dies, 3 with
    ''' the chosen outcome, gives "ON: 10  TestOut:3".
    ''' </summary>
    Private Sub RefreshTotalSelected()
        Dim idxC As Short
        Dim idxR As Short
        Dim failedcnt, selectedcnt As Short
        Dim curoutcome As Short
        Dim blk As clsBlock

        curoutcome = cmbTestOutcome.SelectedIndex - 1
        If curoutcome < 0 Then
            curoutcome = 0
        End If


        selectedcnt = 0
        failedcnt = 0
        blk = objWaferDesc.Blocks(PrevIndex)
        For idxR = 0 To blk.About.Rows - 1
            For idxC = 0 To blk.About.Columns - 1

                If blk.Die(New Point(idxR, idxC)) Then
                    selectedcnt = selectedcnt + 1
                    If blk.TestOutcome(New Point(idxR, idxC)) = curoutcome Then
                        failedcnt = failedcnt + 1
                    End If
                End If
            Next idxC
        Next idxR
        blk = Nothing

        Me.lblDiesTotal.Text = "ON: " & CStr(selectedcnt) & "  TestOut:" & CStr(failedcnt)
    End Sub

    ''' <summary>
    ''' Keeps at least one root node checked, then refilters the block list.
    ''' </summary>
    Private Sub tvWFBlocks_AfterCheck(ByVal eventSender As Object, ByVal eventArgs As TreeViewEventArgs) Handles tvWFBlocks.AfterCheck

        Dim Node As TreeNode
        Dim idx As Short

        Node = eventArgs.Node

        ' Only root nodes are checked here; the loop ends at Count when none is checked.
        For idx = 0 To tvWFBlocks.Nodes.Count - 1
            'IF SOMETHING IS CHECKED THEN GOOD
            If tvWFBlocks.Nodes(idx).Checked Then Exit For
        Next idx

        'IF CLICKED LAST OPTION AND NOTHING IS CHECKED REVERT
        If idx >= tvWFBlocks.Nodes.Count Then
            gUserMSGBox(("You must have at least one block type selected"), MsgBoxStyle.OkOnly, "EGWafer")
            ' Setting Checked raises AfterCheck again, and that pass finds a checked root and
            ' refilters the list.
            Node.Checked = True
            Exit Sub
        End If

        'RECHECK BLOCK NAME REGARDLESS OF STATUS BECAUSE CHANGES OR BLOCKS BEING HID CAN BE PERFORMED
        SubFilterBlocks()

    End Sub

    ''' <summary>
    ''' In an outcome view, die cells whose text equals the selected outcome number are painted
    ''' lime. Example: combo index 3 marks cells holding "2".
    ''' </summary>
    Private Sub grdDieMap_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles grdDieMap.CellFormatting

        If cmbTestOutcome.SelectedIndex > 0 And e.ColumnIndex > 0 Then
            Try

                e.CellStyle.BackColor = IIf(e.Value = (cmbTestOutcome.SelectedIndex - 1).ToString, System.Drawing.Color.Lime, System.Drawing.SystemColors.Window)
            Catch ex As Exception
                ExceptionHandler("grdDieMap_CellFormatting", ex, ErrModId)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' A checkbox click only marks the cell dirty; committing it here lets each click reach the
    ''' block at once instead of when the cell is left.
    ''' </summary>
    Private Sub grdDieMap_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdDieMap.CurrentCellDirtyStateChanged
        ' This event handler manually raises the CellValueChanged event 
        ' by calling the CommitEdit method.
        Dim cellbool As Boolean
        Dim col, row, colidx, rowidx As Short

        If grdDieMap.CurrentCell Is Nothing Then
            Return
        End If

        ' ALLOW FOR CHECK BOX CLICKED!
        If TypeOf grdDieMap.CurrentCell Is DataGridViewCheckBoxCell And grdDieMap.IsCurrentCellDirty Then
            grdDieMap.CommitEdit(DataGridViewDataErrorContexts.Commit)

            Try
                col = grdDieMap.CurrentCell.ColumnIndex
                row = grdDieMap.CurrentCell.RowIndex
                colidx = col
                rowidx = row
                cellbool = grdDieMap.CurrentCell.Value
                'Build MAP
                With objWaferDesc.Blocks(CrossRefAr(Me.cmbBlockList.SelectedIndex))

                    ' Row or column selection copies the clicked value into the whole row or
                    ' column of the table first. Example: with row selection on, setting row 2,
                    ' column 4 to True sets every die column of row 2 to True.
                    If Me.chkRowSel.Checked = True Then
                        For colidx = 0 To .About.Columns - 1
                            ' 1 + colidx skips the row-label column.
                            DieMapXAR.Rows(rowidx)(1 + colidx) = cellbool
                        Next colidx
                    End If
                    If Me.chkColSel.Checked = True Then
                        For rowidx = 0 To .About.Rows - 1
                            DieMapXAR.Rows(rowidx)(col) = cellbool
                        Next rowidx
                    End If
                End With
                ' The whole table is written back, so dies changed by row or column selection
                ' reach the block too.
                CopyToBlock(CrossRefAr(Me.cmbBlockList.SelectedIndex))
                'ADDED FOR SPEED
                If Me.chkColSel.Checked = True Or Me.chkRowSel.Checked = True Then
                    grdDieMap.Invalidate()
                End If
            Catch ex As Exception
                ExceptionHandler("grdDieMap_AfterColUpdate", ex, ErrModId)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Moves the wafer marker to the die under the current grid cell.
    ''' </summary>
    Private Sub grdDieMap_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdDieMap.CurrentCellChanged
        Dim Col As Short, Row As Short, RealR As Short, RealC As Short

        If grdDieMap.CurrentCell Is Nothing Then
            Return
        End If

        Row = grdDieMap.CurrentCell.RowIndex
        Col = grdDieMap.CurrentCell.ColumnIndex
        ' Column 0 is the row label and has no die position.
        If Col > 0 And Row >= 0 Then
            With (DieMapXAR.Rows(Row))
                ' The row label and header text are converted to the real die position.
                objWaferDesc.GetRealFromUserSTR(CStr(.Item(0)), Me.grdDieMap.Columns(Col).HeaderText, RealR, RealC, objWaferDesc.Blocks(PrevIndex).BlockName())
                ShowWafPos(PrevIndex, RealR, RealC)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Resizes table to to1 + 1 rows and to2 + 1 columns. Added rows hold DBNull cells, and added
    ''' columns take the current view's type and are named "C" &amp; (Count - 1). Example: R and C0
    ''' with to2 = 4 gain C1, C2 and C3. Existing columns keep their type.
    ''' </summary>
    Public Sub xReDim(ByRef table As DataTable, ByVal to1 As Short, ByVal to2 As Short)

        Dim idx As Short
        Dim newFt As Type

        If cmbTestOutcome.SelectedIndex = 0 Then
            newFt = GetType(Boolean)
        Else
            newFt = GetType(String)
        End If

        Me.grdDieMap.SuspendLayout()

        While table.Rows.Count > to1 + 1
            table.Rows.RemoveAt(to1 + 1)
        End While

        While table.Rows.Count < to1 + 1
            table.Rows.Add(New Object() {})
        End While

        While table.Columns.Count > to2 + 1
            table.Columns.RemoveAt(to2 + 1)
        End While

        While table.Columns.Count < to2 + 1
            table.Columns.Add("C" & table.Columns.Count - 1, newFt)
        End While

        Me.grdDieMap.ResumeLayout()

    End Sub

    ''' <summary>
    ''' Replaces every grid column after the label column with one column per maximum heads per row:
    ''' checkboxes in the enable view, text boxes otherwise. Each is bound by DataPropertyName to
    ''' table column "C" &amp; idx. It then reruns the selection handler to set headers and
    ''' visibility; that handler ignores its arguments.
    ''' </summary>
    Private Sub addcolumns()


        'Add Column for each column needed
        Dim maxnumheads As Integer
        Dim idx As Integer
        Dim col As DataGridViewColumn

        maxnumheads = objWaferDesc.MaxNumberofHeadsperRow()

        Me.grdDieMap.SuspendLayout()
        While grdDieMap.Columns.Count > 1
            grdDieMap.Columns.RemoveAt(1)
        End While


        For idx = 0 To maxnumheads - 1
            If Me.cmbTestOutcome.SelectedIndex < 1 Then
                col = New DataGridViewCheckBoxColumn(False)
            Else
                col = New DataGridViewTextBoxColumn()
            End If

            col.HeaderText = CStr(idx)
            col.Width = 25
            col.DataPropertyName = "C" & idx.ToString
            grdDieMap.Columns.Add(col)
            col.Visible = True

        Next idx
        cmbBlockList_ClickEvent(Nothing, Nothing)
        Me.grdDieMap.ResumeLayout()
    End Sub


    ''' <summary>
    ''' Writes a .dymap file beside the setup file: one line per block, one character per die in
    ''' row-major order, "0" for an enabled die and "1" for a disabled one. Example: a 2x3 block
    ''' with rows True,False,True and False,False,False gives "010111".
    ''' </summary>
    Private Sub btnBuildMap(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _btnBuildDynamic.Click

        Try
            ' ONLY WANT TO BUILD WAFER MAP FILE

            Dim SetupFileWOExt As String = Path.GetFileNameWithoutExtension(EGWaferNET.objWaferDesc.SetupName)
            Dim dymapWaferfilename As String = "Wafer Map_" & SetupFileWOExt + Date.Now.ToString("_HH.mm.ss") + ".dymap"
            Dim DymapWaferDir As String = Path.GetDirectoryName(EGWaferNET.objWaferDesc.SetupName) & "\" & dymapWaferfilename

            ' The name carries the time only to the second, and the writer is opened in append
            ' mode, so two builds in the same second go to one file.
            Dim MapOutputWriter As System.IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(DymapWaferDir, True)


            Dim blkidx, rowidx, colidx As Integer
            For blkidx = 0 To UBound(EGWaferNET.objWaferDesc.Blocks)
                Dim sb As New StringBuilder
                With EGWaferNET.objWaferDesc.Blocks(blkidx)
                    For rowidx = 0 To .About.Rows - 1
                        For colidx = 0 To .About.Columns - 1
                            If .Die(New Point(rowidx, colidx)) Then
                                sb.Append("0")
                            Else
                                sb.Append("1")
                            End If
                        Next colidx
                    Next rowidx
                End With
                MapOutputWriter.WriteLine(sb)
            Next blkidx
            MapOutputWriter.Close()

            ' The optional block list has a line for each block whose structure node is checked,
            ' indented four spaces per tree level, with structure name and user block name.
            If BlockNameList = True Then
                Dim blknamestr As String
                Dim thisNode As TreeNode

                Dim BlockListFilename As String = "Block List_" & SetupFileWOExt + Date.Now.ToString("_HH.mm.ss") + ".txt"
                Dim BlockListDir As String = Path.GetDirectoryName(EGWaferNET.objWaferDesc.SetupName) & "\" & BlockListFilename

                ' Output List of Blocks ON the wafer
                Dim BlockOutputWriter As System.IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(BlockListDir, True)

                With EGWaferNET.objWaferDesc
                    For blkidx = 0 To UBound(.Blocks)


                        blknamestr = .Blocks(blkidx).About.StrName
                        thisNode = LookupNodeRec(tvWFBlocks.Nodes, blknamestr)
                        Dim tempstr As New StringBuilder
                        If Not thisNode Is Nothing Then
                            If thisNode.Checked = True Then
                                getIndents(tempstr, thisNode)
                                tempstr.Append(blknamestr & "  " & .GetUsrBlockFromReal(.Blocks(blkidx).BlockName()))
                                BlockOutputWriter.WriteLine(tempstr)
                            End If
                        End If
                    Next blkidx
                End With
                BlockOutputWriter.Close()

                MsgBox("Wafer Map and Block List Generated at: " + Environment.NewLine + DymapWaferDir + Environment.NewLine + Environment.NewLine + "and " + Environment.NewLine + Environment.NewLine + BlockListDir)
            Else
                MsgBox("Wafer Map Generated at:" + Environment.NewLine + DymapWaferDir)
            End If


        Catch ex As Exception
            ExceptionHandler("btnBuildMap", ex, ErrModId)
        End Try

    End Sub


    ''' <summary>
    ''' Acts on one of four states of DisplayingDynamic and DynamicInBlocks: show a dynamic map
    ''' already held, return to the default map, load a .dymap file, or drop a loaded file. The
    ''' button is disabled while it runs.
    ''' </summary>
    Private Sub btnLoadDynamic(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _btnLoadDynamic.Click
        Dim mapfilename As String

        Me._btnLoadDynamic.Enabled = False

        If DisplayingDynamic = False And DynamicInBlocks = True Then
            Me._btnLoadDynamic.Text = "Display Default Map"
            Me._btnLoadDynamic.ForeColor = System.Drawing.Color.Black


            ' The default map is backed up before the dynamic one replaces it, so
            ' RestoreDefaultMap can bring it back later.
            objWaferDesc.BackupDefaultMap()
            objWaferDesc.RestoreDynamicMap()
            DymapLoadedShowDefault = False
            ' If no block is selected, the first is selected and the handler runs again so the
            ' grid shows the new map.
            cmbBlockList_ClickEvent(Me.cmbBlockList, New EventArgs)
            If Me.cmbBlockList.SelectedIndex < 0 Then
                Me.cmbBlockList.SelectedIndex = 0
                cmbBlockList_ClickEvent(Me.cmbBlockList, New EventArgs)
            End If

            ' needs to be set AFTER( because clicks remove Restore flag.
            DisplayingDynamic = True
            NeedRestoreDefault = True

        ElseIf (DisplayingDynamic = True And DynamicInBlocks = True) Then

            Me._btnLoadDynamic.Text = "Display Dynamic Map"
            Me._btnLoadDynamic.ForeColor = System.Drawing.Color.Red

            objWaferDesc.RestoreDefaultMap()
            DymapLoadedShowDefault = True
            cmbBlockList_ClickEvent(Me.cmbBlockList, New EventArgs)
            If Me.cmbBlockList.SelectedIndex < 0 Then
                Me.cmbBlockList.SelectedIndex = 0
                cmbBlockList_ClickEvent(Me.cmbBlockList, New EventArgs)
            End If
            ' All flags are cleared after the handler calls, as in the branch above.
            DymapLoadedShowDefault = False
            DisplayingDynamic = False
            NeedRestoreDefault = False

        ElseIf DisplayingDynamic = False And DynamicInBlocks = False Then
            Me._btnLoadDynamic.Text = "Display Default Map"
            Me._btnLoadDynamic.ForeColor = System.Drawing.Color.Black


            objWaferDesc.BackupDefaultMap()

            ' Get dymap file name to load
            Dim fdlgC As New OpenFileDialog
            fdlgC.RestoreDirectory = False
            fdlgC.Title = "Browse Wafer Maps"
            fdlgC.Filter = "Wafer Map Files (*.dymap) | *.dymap"
            fdlgC.ShowDialog()

            ' No file chosen: the button returns to its loading label and the method ends without
            ' reading.
            If Len(fdlgC.FileName) = 0 Then
                Me._btnLoadDynamic.Text = "Load Map File"
                Me._btnLoadDynamic.Enabled = True

                Exit Sub
            End If
            mapfilename = fdlgC.FileName
            fdlgC = Nothing

            ' READ IN DATA
            objWaferDesc.ReadDynamicMap(mapfilename)
            DisplayingDynamic = True
            NeedRestoreDefault = True
            viewingDynamic = True

            ' badDymapFlag is checked after ReadDynamicMap; when set, the grid is still refreshed,
            ' then every flag is cleared and the button is offered again.
            If badDymapFlag Then
                viewingDynamic = False
            End If


            cmbBlockList_ClickEvent(Me.cmbBlockList, New EventArgs)
            If Me.cmbBlockList.SelectedIndex < 0 Then
                Me.cmbBlockList.SelectedIndex = 0
                cmbBlockList_ClickEvent(Me.cmbBlockList, New EventArgs)
            End If

            If badDymapFlag Then
                badDymapFlag = False
                DisplayingDynamic = False
                NeedRestoreDefault = False
                viewingDynamic = False
                Me._btnLoadDynamic.Text = "Load Map File"
                Me._btnLoadDynamic.Enabled = True
                Exit Sub
            End If

        ElseIf (DisplayingDynamic = True And DynamicInBlocks = False) Then

            Me._btnLoadDynamic.Text = "Load Map File"
            Me._btnLoadDynamic.ForeColor = System.Drawing.Color.Black

            ' show default map
            objWaferDesc.RestoreDefaultMap()
            viewingDynamic = False
            cmbBlockList_ClickEvent(Me.cmbBlockList, New EventArgs)
            If Me.cmbBlockList.SelectedIndex < 0 Then
                Me.cmbBlockList.SelectedIndex = 0
                cmbBlockList_ClickEvent(Me.cmbBlockList, New EventArgs)
            End If
            DisplayingDynamic = False
            NeedRestoreDefault = False

        End If

        Me._btnLoadDynamic.Enabled = True

    End Sub


    ''' <summary>
    ''' Appends four spaces for each ancestor of treeNode; root nodes get none. Example: a node two
    ''' levels below a root gets eight spaces.
    ''' </summary>
    Private Sub getIndents(ByRef blockString As System.Text.StringBuilder, ByVal treeNode As TreeNode)
        Dim idx As Short
        Dim idxet As Object

        If Not treeNode.Parent Is Nothing Then
            idxet = getIndents_rec(treeNode, 0)
            For idx = 1 To idxet
                blockString.Append("    ")
            Next idx
        End If

    End Sub

    ''' <summary>
    ''' Counts ancestors by recursing up Parent and adding 1 per level until a root is reached.
    ''' </summary>
    Private Function getIndents_rec(ByVal tnode As TreeNode, ByVal indents As Short)

        If tnode.Parent Is Nothing Then
            getIndents_rec = indents
        Else
            getIndents_rec = getIndents_rec(tnode.Parent, indents + 1)
        End If

    End Function

End Class

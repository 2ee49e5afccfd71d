' Edits one wafer setup held in objWaferDesc. The setup is a tree of named blocks, each with a
' parent name, die counts, pitches, a reference die and reference offsets, plus wafer-level fields
' and a list of named maps. Selecting a tree node runs ShowNode, which makes that block CurWS and
' fills the detail boxes. Each detail box writes back into CurWS or objWaferDesc on Leave, and its
' Enter-key handler calls the same Leave handler. ShowWafPos redraws the block's scaled outline on
' the wafer shape, and the Save, Build and map controls push data out with StoreParameters and
' reload it with RestoreParameters.
Option Strict Off
Option Explicit On

Friend Class frmWaferDescription
    Private Const ErrModId As String = "frmWaferDescription: "
    ''' <summary>
    ''' The block whose fields are on screen. Every detail handler writes into it. RefreshTVNodes
    ''' resets it to structure 0, so it stays correct only because selecting a node afterwards runs
    ''' ShowNode and points it at the selected block.
    ''' </summary>
    Dim CurWS As clsBlockInfo

    ''' <summary>
    ''' Runs when objWaferDesc raises ContextReset. It rebuilds the tree and selects the first root
    ''' node, and that selection raises AfterSelect, which reloads the detail boxes for the new
    ''' data.
    ''' </summary>
    Private Sub ParamReset() 'new: 1-19-2010
        RefreshTVNodes()
        If tvWFBlocks.Nodes.Count <> 0 Then
            tvWFBlocks.SelectedNode = tvWFBlocks.Nodes(0)
        End If

    End Sub


    'The combo box returns productionOrder as 1 (Row->Col) or 0 (Col>Row)
    'Emulates Question 6 in Standard Probe Setup
    Private Sub cmbProdOrder_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbProdOrder.SelectedIndexChanged

        Try
            ' The selected index is stored, then the property is read back into the combo, so the
            ' combo shows whatever value objWaferDesc kept. A ComboBox raises this event again
            ' only if that value differs from the current index.
            objWaferDesc.ProductionOrder = CShort(cmbProdOrder.SelectedIndex)
            cmbProdOrder.SelectedIndex = CShort(objWaferDesc.ProductionOrder)


        Catch ex As Exception

            ExceptionHandler("cmbProdOrder_Click", ex, ErrModId)

        End Try
    End Sub

    Private Sub cmdAddBlock_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddBlock.Click

        Try
            ' AddWFStructure hands back the new block. An empty parent name makes it a top-level
            ' node when RefreshTVNodes rebuilds the tree.
            Dim aBI As clsBlockInfo = objWaferDesc.AddWFStructure
            aBI.ParentStructure = ""
            objWaferDesc.UpdateWGridsHS()
            RefreshTVNodes()
            ' Nodes are keyed by block name, so the new block is found by its name. Setting
            ' SelectedNode raises AfterSelect, which runs ShowNode and makes the new block CurWS.
            tvWFBlocks.SelectedNode = LookupNodeRec(tvWFBlocks.Nodes, aBI.StrName)

            tvWFBlocks_NodeClick(tvWFBlocks, New System.Windows.Forms.TreeNodeMouseClickEventArgs(tvWFBlocks.SelectedNode, System.Windows.Forms.MouseButtons.None, 0, 0, 0))


        Catch ex As Exception
            ExceptionHandler("cmdAddBlock_click", ex, ErrModId)

        End Try
    End Sub

    Private Sub cmdAddChild_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddChild.Click

        Try

            Dim aBI As clsBlockInfo = objWaferDesc.AddWFStructure
            ' The new block becomes a child of CurWS, so CurWS must be the block selected in the
            ' tree when the button is pressed.
            aBI.ParentStructure = CurWS.StrName
            objWaferDesc.UpdateWGridsHS()

            RefreshTVNodes()
            tvWFBlocks.SelectedNode = LookupNodeRec(tvWFBlocks.Nodes, aBI.StrName)
            tvWFBlocks_NodeClick(tvWFBlocks, New System.Windows.Forms.TreeNodeMouseClickEventArgs(tvWFBlocks.SelectedNode, System.Windows.Forms.MouseButtons.None, 0, 0, 0))


        Catch ex As Exception
            ExceptionHandler("cmdAddChild_Click", ex, ErrModId)

        End Try
    End Sub

    Private Sub cmdBuildWaferSetup_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBuildWaferSetup.Click
        ' The caller's cursor is kept so the Finally block can restore it even if a step throws.
        ' There is no Catch here, so an exception still reaches the caller.
        Dim cursor As Cursor = Me.Cursor
        Try
            Me.Cursor = Cursors.WaitCursor
            ' The order matters: build the map, store it, close the database, reopen it under
            ' SetupName, then restore from the reopened database.
            objWaferDesc.BuildWaferMap()
            objWaferDesc.StoreParameters(-1)
            objWaferDesc.CloseDbase()
            objWaferDesc.SetDBase(objWaferDesc.SetupName)
            objWaferDesc.RestoreParameters(-1) ' primarily to display message if called for.

        Finally
            Me.Cursor = cursor
        End Try
    End Sub

    Private Sub cmdCalculateRefXYPos_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCalculateRefXYPos.Click
        'Move the current prober Z axis to safe and record the X Y values returned
        'Move the prober to the indicated Reference die at safe height
        'Move the prober to the indicated offsets at the recorded safe height, confirm on top of the reference die
        'RefX/YOffs = die center - reference die center
        Dim RefColPos, RefRowPos As Integer
        Dim PosNow As System.Drawing.PointF

        Try
            ' The current prober X/Y is read first. The rest of the calculation measures the
            ' offset from this position.
            PosNow = objProber.ReadXYMotorPos() 'recalculate every time in case the user reenters the form without restarting the prober setup.

            'Move the prober to the indicated Reference die at safe height
            'Move the prober to the indicated offsets at the recorded safe height, confirm on top of the reference die
            objProber.RequestWaferCentPos(RefColPos, RefRowPos, 0, 0)

            'RefX/YOffs = die center - reference die center
            RefColPos = CType((RefColPos * 2.54) - objWaferDesc.RefDieXOffs, Integer)
            ' The values that RequestWaferCentPos leaves in RefColPos and RefRowPos are scaled by
            ' 2.54, and the reference die offset is subtracted. For example, 100 becomes 254, and
            ' with RefDieXOffs 10 that gives 244.
            RefRowPos = CType((RefRowPos * 2.54) - objWaferDesc.RefDieYOffs, Integer)
            ' The raw offset is the current position minus that reference position. For example,
            ' PosNow.X 1000 and RefColPos 244 give ColRefOffset 756.
            CurWS.ColRefOffset = PosNow.X - RefColPos
            CurWS.RowRefOffset = PosNow.Y - RefRowPos
            ' Angle compensation is applied to the new offsets only when the tester is set to
            ' compensate and the prober reports a non-zero theta.
            If objTester.CompForAngle = clsTester.tCompAngle.AngleComp AndAlso objProber.ReadTheta <> 0 Then
                objProber.CompensatePosition(CurWS.ColRefOffset, CurWS.RowRefOffset, True)
            End If

            Dim idx As Short
            ' Walks up the chain of parents from CurWS to a top-level block. At each level it
            ' finds the parent by name with a linear search over all structures.
            Dim parentWS As clsBlockInfo = CurWS
            Dim parentOffsX As Single
            Dim parentOffsY As Single

            'find the parent blocks
            While parentWS.ParentStructure <> ""
                For idx = 0 To objWaferDesc.NumberOfStructures - 1
                    If objWaferDesc.GetWaferStructure(idx, "").StrName = parentWS.ParentStructure Then
                        parentWS = objWaferDesc.GetWaferStructure(idx, "")
                        ' The offsets of every ancestor are added up, not only the direct
                        ' parent's.
                        parentOffsX += parentWS.ColRefOffset 'for x & y center the indefinte structures
                        parentOffsY += parentWS.RowRefOffset 'for x & y center the indefinte structures
                        Exit For
                    End If
                Next
            End While

            'these are assuming frames, and they are probably right.
            CurWS.ColRefOffset = CurWS.ColRefOffset - parentOffsX
            ' The summed ancestor offsets are removed, so the stored value is relative to the
            ' parent chain. For example, a raw 756 with a parent at 300 and a grandparent at 200
            ' gives 256.
            CurWS.RowRefOffset = CurWS.RowRefOffset - parentOffsY


            ' The computed offsets are copied into the text boxes, so a later Leave on those boxes
            ' writes back the same values.
            txtRefXPos.Text = CType(CurWS.ColRefOffset, String)
            txtRefYPos.Text = CType(CurWS.RowRefOffset, String)

            ShowWafPos()

        Catch ex As System.Exception
            ExceptionHandler("cmdCalculateRefXYPos", ex, ErrModId)

        End Try
    End Sub

    Private Sub cmdRemoveBlock_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRemoveBlock.Click

        Try

            ' Removes the block named by the selected node, then refreshes the grids and the tree.
            objWaferDesc.RemoveWFStructure(0, tvWFBlocks.SelectedNode.Name)
            objWaferDesc.UpdateWGridsHS()
            RefreshTVNodes()
            ' Selecting the first root raises AfterSelect, which shows that block. If the tree is
            ' now empty, Item(0) throws and the Catch reports it.
            tvWFBlocks.SelectedNode = tvWFBlocks.Nodes.Item(0)

        Catch ex As Exception
            ExceptionHandler("cmdRemoveBlock_click", ex, ErrModId)

        End Try
    End Sub

    Private Sub cmdRemoveMap_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRemoveMap.Click
        ' The map is deleted by the name shown in the combo, then the combo is repopulated from
        ' the current map list.
        objWaferDesc.DeleteWholeMap(cmbMapNumber.Text)
        RefreshMapCombo(cmbMapNumber)
    End Sub

    Private Sub cmbMapNumber_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbMapNumber.SelectedIndexChanged
        'CROSS REF MAP NUMBER TO MAP NAME AND INDEX OF THE SELECTED MAP
        Dim MapIdx As Integer = objWaferDesc.MapCrossRefXAR.FindIndex(Function(m As clsWaferDesc.clsWaferMapItem) m.MapName = cmbMapNumber.Text)

        ' Only a change to a different map number does any work. Re-selecting the current map does
        ' nothing.
        If objWaferDesc.MapCrossRefXAR.Item(MapIdx).MapNumber <> objTester.WaferMapNumber Then
            If gUserMSGBox("Do you wish to store the old map first?", MsgBoxStyle.YesNo, "EGWafer") = MsgBoxResult.Yes Then
                ' The old map is stored before WaferMapNumber changes, so it is written under its
                ' own number and not the new one.
                objWaferDesc.StoreParameters(-1)
            End If
            objTester.WaferMapNumber = objWaferDesc.MapCrossRefXAR.Item(MapIdx).MapNumber
            ' Loads the parameters of the newly selected map number.
            objWaferDesc.RestoreParameters(-1)
        End If
    End Sub


    Private Sub cmdSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSave.Click
        ' Same cursor handling as the build button. The reload right after the store shows the
        ' data as it was just written.
        Dim cursor As Cursor = Me.Cursor
        Try
            Me.Cursor = Cursors.WaitCursor
            objWaferDesc.StoreParameters(-1)
            objWaferDesc.RestoreParameters(-1)
        Finally
            Me.Cursor = cursor
        End Try
    End Sub

    Private Sub cmdSetRefDieOffs_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetRefDieOffs.Click
        Dim die1X, die1Y, die2X, die2Y As Integer
        ' Asks the prober for two die centre positions. Each offset is 2.54 times their
        ' difference, rounded to an Integer; for example, die1X 50 and die2X 10 give 101.6, which
        ' becomes 102.
        objProber.RequestWaferCentPos(die1X, die1Y, die2X, die2Y)
        objWaferDesc.RefDieXOffs = CType(2.54 * (die1X - die2X), Integer)
        objWaferDesc.RefDieYOffs = CType(2.54 * (die1Y - die2Y), Integer)
        txtRefDieXOffs.Text = CType(objWaferDesc.RefDieXOffs, String)
        txtRefDieYOffs.Text = CType(objWaferDesc.RefDieYOffs, String)

        ' Called after both offsets are stored and displayed.
        objProber.setFeducial()
    End Sub


    Private Sub frmWaferDescription_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try

            ' Fills the wafer-level controls from objWaferDesc before the block tree is built.
            Me.Text = "Wafer Setup - " & objWaferDesc.SetupName
            txtOperatorDesc.Text = objWaferDesc.OperatorDescription
            txtWaferSN.Text = objWaferDesc.WaferSNModule
            txtWaferSize.Text = CType(objWaferDesc.WaferDiameter, String)
            ' Setting SelectedIndex raises cmbProdOrder_SelectedIndexChanged, which writes the
            ' same value back into objWaferDesc.
            cmbProdOrder.SelectedIndex = CShort(objWaferDesc.ProductionOrder)
            txtRefDieXOffs.Text = CType(objWaferDesc.RefDieXOffs, String)
            txtRefDieYOffs.Text = CType(objWaferDesc.RefDieYOffs, String)

            RefreshMapCombo(cmbMapNumber)

            ' Rebuilding the tree resets CurWS. Selecting node 0 then runs ShowNode through
            ' AfterSelect, so the detail boxes show the first root block.
            RefreshTVNodes()
            If tvWFBlocks.Nodes.Count = 0 Then
                gUserMSGBox("Your wafer map does not contain any blocks", MsgBoxStyle.OkOnly, "EGWafer")
            Else
                tvWFBlocks.SelectedNode = tvWFBlocks.Nodes.Item(0)
            End If

            ' Subscribes ParamReset for the life of the form. FormClosed removes the same handler,
            ' so objWaferDesc stops calling into a closed form.
            AddHandler objWaferDesc.ContextReset, AddressOf ParamReset 'new: 1-19-2010
        Catch ex As Exception
            ExceptionHandler("Form_Load", ex, ErrModId)

        End Try

    End Sub

    ''' <summary>
    ''' Adds a new named map under the first free map number (Prob number).
    ''' </summary>
    Private Sub cmdAddMap_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddMap.Click
        ' InputBox returns an empty string when the user cancels, so an empty name is treated as a
        ' cancel and nothing is added.
        Dim mapNameLoc As String = InputBox("Please Enter the Map Name") 'new: 2/23/10
        If mapNameLoc = "" Then
            'user cancel
        ElseIf objWaferDesc.MapCrossRefXAR.Exists(Function(o As clsWaferDesc.clsWaferMapItem) o.MapName = mapNameLoc) Then
            ' Map names must be unique, because cmbMapNumber_SelectedIndexChanged finds a map by
            ' its name.
            gUserMSGBox("The map with this name already exists. Please try again.", MsgBoxStyle.OkOnly, "EGWafer")
        Else

            Dim NewMapNumber As Short
            ' Picks the lowest number from 1 to 32 not yet used. If all 32 are taken, the loop
            ' finishes with NewMapNumber at 33, and no map is added.
            For NewMapNumber = 1 To 32
                If objWaferDesc.MapCrossRefXAR.Exists(Function(o As clsWaferDesc.clsWaferMapItem) o.MapNumber = NewMapNumber) = False Then Exit For
            Next
            If NewMapNumber > 32 Then
                gUserMSGBox("All 32 map numbers are in use.", MsgBoxStyle.OkOnly, "EGWafer")
                Exit Sub
            End If
            ' 1-18-2010 using the code above means the map number might not == mapNameLoc
            objWaferDesc.MapCrossRefXAR.Add(New clsWaferDesc.clsWaferMapItem With {.MapName = mapNameLoc, .MapNumber = NewMapNumber})
            ' The new map becomes the tester's current map before StoreParameters, so the current
            ' parameters are saved under the new number. The combo is then refreshed to list it.
            objTester.WaferMapNumber = NewMapNumber
            objWaferDesc.StoreParameters(-1)
            RefreshMapCombo(cmbMapNumber)
        End If
    End Sub


    ''' <summary>
    ''' Rebuilds the tree from objWaferDesc in passes. Each pass adds top-level blocks and any block
    ''' whose parent is already placed, and passes repeat until every structure is placed. For
    ''' example, with the order C (parent B), B (parent A), A: pass 1 adds A, pass 2 adds B, pass 3
    ''' adds C.
    ''' </summary>
    Private Sub RefreshTVNodes()
        Dim BG As Short
        Dim WS As clsBlockInfo
        Dim strBlocks As New List(Of String)
        Try
            ' CurWS is reset here, so callers must select a node afterwards to point it at the
            ' block they want.
            CurWS = objWaferDesc.GetWaferStructure(0, "")
            tvWFBlocks.Nodes.Clear()
            Do
                For BG = 0 To objWaferDesc.NumberOfStructures - 1

                    WS = objWaferDesc.GetWaferStructure(BG, "")
                    ' strBlocks records placed names, so a block already in the tree is skipped on
                    ' later passes. Node keys are block names, so lookups and this check both rely
                    ' on names being unique.
                    If Not strBlocks.Contains(WS.StrName) Then 'will miss parents that were added as children of children before the parents were populated.
                        If WS.ParentStructure = "" Then 'add to tree control top level node
                            tvWFBlocks.Nodes.Add(WS.StrName, WS.StrName)
                            strBlocks.Add(WS.StrName)
                        ElseIf strBlocks.Contains(WS.ParentStructure) Then 'add to tree control match to parent node
                            ' LookupNodeRec finds the parent's node by its key anywhere in the
                            ' tree, so children can nest at any depth.
                            LookupNodeRec(tvWFBlocks.Nodes, WS.ParentStructure).Nodes.Add(WS.StrName, WS.StrName)
                            strBlocks.Add(WS.StrName)
                        End If
                    End If

                Next
            Loop While strBlocks.Count < objWaferDesc.NumberOfStructures

        Catch ex As Exception
            ExceptionHandler("RefreshTVNodes", ex, ErrModId)

        End Try
    End Sub


    Private Sub tvWFBlocks_AfterLabelEdit(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.NodeLabelEditEventArgs) Handles tvWFBlocks.AfterLabelEdit
        ' If they entered a name use it otherwise use default
        If RenameBlock(eventArgs.Label) Then
            txtBlockName.Text = CurWS.StrName
        Else
            eventArgs.CancelEdit = True
        End If

    End Sub

    Private Sub tvWFBlocks_NodeClick(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvWFBlocks.NodeMouseClick
        ' Only left clicks are acted on.
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            If e.Node Is tvWFBlocks.SelectedNode Then 'this allows a user to rename a unique block without clicking the cmdSave button.
                ' Re-clicking the node that is already selected does not raise AfterSelect, so
                ' this reloads its fields explicitly.
                ShowNode(tvWFBlocks.SelectedNode.Name)
            End If

        End If
    End Sub

    Private Sub txtBlockName_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtBlockName.KeyUp
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Enter Then
            ' Enter applies the name at once. The later Leave on focus loss calls RenameBlock
            ' again with the same name, which returns False and changes nothing.
            txtBlockName_Leave(txtBlockName, New System.EventArgs())
        End If

    End Sub

    Private Sub txtBlockName_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBlockName.Leave

        RenameBlock((txtBlockName.Text))
        ' Resetting the text to CurWS.StrName makes a rejected name revert in the box.
        txtBlockName.Text = CurWS.StrName

    End Sub

    ''' <summary>
    ''' Renames CurWS. It returns False when the name is unchanged, when the new name is numeric
    ''' (after a message), or when another block already has that name (with no message). It returns
    ''' True after the rename.
    ''' </summary>
    Private Function RenameBlock(ByRef newName As String) As Boolean
        Dim oldBlkName As String = CurWS.StrName

        If CurWS.StrName = newName Then
            Return False
        ElseIf IsNumeric(newName) Then
            gUserMSGBox("can not be a number", MsgBoxStyle.OkOnly, "EGWafer")
            Return False
        ElseIf objWaferDesc.GetWaferStructure(0, newName) Is Nothing Then

            ' The node is looked up by its old key before StrName changes, because the lookup uses
            ' the name as the key.
            Dim blockNode As TreeNode = LookupNodeRec(tvWFBlocks.Nodes, CurWS.StrName)
            CurWS.StrName = newName
            blockNode.Text = CurWS.StrName
            ' Name is the key that LookupNodeRec, ShowNode and cmdRemoveBlock use, so it must
            ' follow the new block name.
            blockNode.Name = CurWS.StrName

            Dim Blocks As Short
            ' Children still point at the old name. They are re-pointed here so the parent walks
            ' and the tree rebuild still find their parent.
            For Blocks = 0 To objWaferDesc.NumberOfStructures - 1
                Dim stInfoTemp As clsBlockInfo = objWaferDesc.GetWaferStructure(Blocks, "")
                If stInfoTemp.ParentStructure = oldBlkName Then
                    stInfoTemp.ParentStructure = newName
                End If
            Next 'new: 1-12-2010

            Return True
        Else
            Return False
        End If

    End Function

    Private Sub txtColor_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtColor.KeyUp
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Enter Then
            txtColor_Leave(txtColor, New System.EventArgs())
        End If
    End Sub

    Private Sub txtColor_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtColor.Leave
        ' Parsed as hex to match Hex() in ShowNode. Example: "FF0000" gives 16711680. Text that is
        ' not hex is reported and leaves the colour as it was.
        Try
            ' Integer.Parse with HexNumber accepts hex digits without a prefix. A failed parse is
            ' caught, and CurWS.StrColor keeps its old value.
            CurWS.StrColor = Integer.Parse(txtColor.Text, Globalization.NumberStyles.HexNumber)
        Catch ex As Exception
            ExceptionHandler("txtColor_Leave", ex, ErrModId)
        End Try
    End Sub

    Private Sub txtComment_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtComment.KeyUp
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Enter Then
            txtComment_Leave(txtComment, New System.EventArgs())
        End If
    End Sub

    Private Sub txtComment_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtComment.Leave
        ' Written on Leave or on Enter. The stored value is not re-read, so the box keeps the text
        ' as typed.
        CurWS.StrComment = txtComment.Text
    End Sub

    Private Sub txtOperatorDesc_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtOperatorDesc.KeyUp
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Enter Then
            txtOperatorDesc_Leave(txtOperatorDesc, New System.EventArgs())
        End If
    End Sub

    Private Sub txtOperatorDesc_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtOperatorDesc.Leave
        Try

            ' Failures from the property setter are caught and reported through ExceptionHandler.
            objWaferDesc.OperatorDescription = txtOperatorDesc.Text
        Catch ex As Exception
            ExceptionHandler("txtOperatorDesc_LostFocus", ex, ErrModId)

        End Try
    End Sub

    Private Sub txtPrefix_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtPrefix.KeyUp
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Enter Then
            txtPrefix_Leave(txtPrefix, New System.EventArgs())
        End If
    End Sub

    Private Sub txtPrefix_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPrefix.Leave
        ' The prefix is stored as typed, with no checks.
        CurWS.Prefix = txtPrefix.Text
    End Sub


    Private Sub txtRefDieXOffs_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtRefDieXOffs.KeyUp
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Enter Then
            txtRefDieXOffs_Leave(txtRefDieXOffs, New System.EventArgs())
        End If
    End Sub

    Private Sub txtRefDieXOffs_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtRefDieXOffs.Leave
        ' Single.Parse throws on text that is not numeric, and this handler has no Catch. The
        ' value is stored through the RefDieXOffs property, as cmdSetRefDieOffs does.
        objWaferDesc.RefDieXOffs = Single.Parse(txtRefDieXOffs.Text)
    End Sub


    Private Sub txtRefDieYOffs_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtRefDieYOffs.KeyUp
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Enter Then
            txtRefDieYOffs_Leave(txtRefDieYOffs, New System.EventArgs())
        End If
    End Sub

    Private Sub txtRefDieYOffs_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtRefDieYOffs.Leave
        objWaferDesc.RefDieYOffs = Single.Parse(txtRefDieYOffs.Text)
    End Sub

    Private Sub txtRefX_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtRefX.KeyUp
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Enter Then
            txtRefX_Leave(txtRefX, New System.EventArgs())
        End If
    End Sub

    Private Sub txtRefX_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtRefX.Leave
        ' Short.Parse accepts whole numbers from -32768 to 32767 only. No redraw follows, because
        ' ShowWafPos does not use ColRef.
        CurWS.ColRef = Short.Parse(txtRefX.Text)
    End Sub

    Private Sub txtRefXPos_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtRefXPos.KeyUp
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Enter Then
            txtRefXPos_Leave(txtRefXPos, New System.EventArgs())
        End If
    End Sub

    Private Sub txtRefXPos_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtRefXPos.Leave
        Try
            ' Parse failures are caught here. ShowWafPos runs only when the parse succeeds.
            CurWS.ColRefOffset = Single.Parse(txtRefXPos.Text)

            ShowWafPos()
        Catch ex As Exception
            ExceptionHandler("txtRefXPos_Leave", ex, ErrModId)
        End Try
    End Sub


    Private Sub txtRefY_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtRefY.KeyUp
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Enter Then
            txtRefY_Leave(txtRefY, New System.EventArgs())
        End If
    End Sub

    Private Sub txtRefY_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtRefY.Leave
        CurWS.RowRef = Short.Parse(txtRefY.Text)
    End Sub


    Private Sub txtRefYPos_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtRefYPos.KeyUp
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Enter Then
            txtRefYPos_Leave(txtRefYPos, New System.EventArgs())
        End If
    End Sub

    Private Sub txtRefYPos_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtRefYPos.Leave
        ' Unlike the X handler, a parse failure here is not caught.
        CurWS.RowRefOffset = Single.Parse(txtRefYPos.Text)

        ShowWafPos()
    End Sub


    Private Sub txtWaferSize_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtWaferSize.KeyUp
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Enter Then
            txtWaferSize_Leave(txtWaferSize, New System.EventArgs())
        End If
    End Sub

    Private Sub txtWaferSize_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtWaferSize.Leave
        ' CType uses the VB string conversion, which throws if the text is not a number. The new
        ' diameter changes the scale, so the block is redrawn.
        objWaferDesc.WaferDiameter = CType(txtWaferSize.Text, Single)
        ShowWafPos()
    End Sub


    Private Sub txtWaferSN_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtWaferSN.KeyUp
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Enter Then
            txtWaferSN_Leave(txtWaferSN, New System.EventArgs())
        End If
    End Sub

    Private Sub txtWaferSN_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtWaferSN.Leave
        Try
            objWaferDesc.WaferSNModule = txtWaferSN.Text
            ' Reading the property back shows whatever value WaferSNModule kept, which may differ
            ' from the text typed.
            txtWaferSN.Text = objWaferDesc.WaferSNModule
        Catch ex As Exception
            ExceptionHandler("txtWaferSN_LostFocus", ex, ErrModId)

        End Try
    End Sub

    ''' <summary>
    ''' Looks up the block by its node key. If no block matches, the method returns and CurWS and
    ''' all fields are left unchanged.
    ''' </summary>
    Private Sub ShowNode(ByRef nodeKey As String)
        Try
            Dim tempBlock As clsBlockInfo

            tempBlock = objWaferDesc.GetWaferStructure(0, nodeKey)
            If tempBlock IsNot Nothing Then
                CurWS = tempBlock
            Else
                Exit Sub
            End If
            txtBlockName.Text = CurWS.StrName
            lblParent.Text = CurWS.ParentStructure
            txtComment.Text = CurWS.StrComment
            txtPrefix.Text = CurWS.Prefix
            ' Shown as hex without a prefix. That is the same form txtColor_Leave parses back.
            txtColor.Text = Hex(CurWS.StrColor)

            txtXDies.Text = CType(CurWS.Columns, String)
            txtYDies.Text = CType(CurWS.Rows, String)

            txtXPitch.Text = CType(CurWS.ColPitch, String)
            txtYPitch.Text = CType(CurWS.RowPitch, String)

            txtRefX.Text = CType(CurWS.ColRef, String)
            txtRefY.Text = CType(CurWS.RowRef, String)

            txtRefXPos.Text = CType(CurWS.ColRefOffset, String)
            txtRefYPos.Text = CType(CurWS.RowRefOffset, String)

            ' Redraws after every field is loaded, so the outline matches the newly selected
            ' block.
            ShowWafPos()
        Catch ex As Exception
            ExceptionHandler("ShowNode", ex, ErrModId)

        End Try
    End Sub

    Private Sub ShowWafPos()
        'Show the block as a pitch sized block
        'Show the pitch sized block as its actual position on the wafer
        Dim ScaledScreenPerMil As Single

        ' Screen units per unit of block size: the wafer shape width divided by diameter × 1000.
        ' For example, Width 400 and diameter 4 give 0.1.
        ScaledScreenPerMil = shpWafer.Width / (objWaferDesc.WaferDiameter * 1000)
        ' With that scale, a pitch of 500 gives a 50-pixel outline. Math.Abs keeps a negative
        ' pitch from giving a negative size.
        shpRefBlock.Width = CType(Math.Abs(CurWS.ColPitch * ScaledScreenPerMil), Integer)
        shpRefBlock.Height = CType(Math.Abs(CurWS.RowPitch * ScaledScreenPerMil), Integer)

        ' A 25-pixel minimum keeps very small pitches visible.
        If shpRefBlock.Width < 25 Then shpRefBlock.Width = 25
        If shpRefBlock.Height < 25 Then shpRefBlock.Height = 25

        ' The Reference offset translates into the offset of the last die.
        ' I.E. ColumnRefOffset is the offset from the Structures last die
        ' centroid, in the column axis, with respect to its parent's
        ' position.

        ' since our origin is the die's corner, but references the die's
        ' centroid.  This means that if all structures evenly divide
        ' into the total grid of the probe top level structure there
        ' is a possibility that at least one parent didn't reference
        ' the full die pitch beyond the previous structure's centroid.
        ' So we assume that the remainder of the top level block's dimensions
        ' will be aligned within it's center
        Dim xPos As Single = CurWS.ColRefOffset
        ' Starts from the block's own offset. Each ancestor adds its offset minus half its pitch,
        ' which moves from its centre to its corner.
        Dim yPos As Single = CurWS.RowRefOffset
        Dim parentWS As clsBlockInfo = CurWS
        While parentWS.ParentStructure <> ""
            For idx As Short = 0 To objWaferDesc.NumberOfStructures - 1
                If objWaferDesc.GetWaferStructure(idx, "").StrName = parentWS.ParentStructure Then
                    parentWS = objWaferDesc.GetWaferStructure(idx, "")
                    xPos = xPos + parentWS.ColRefOffset - parentWS.ColPitch / 2
                    yPos = yPos + parentWS.RowRefOffset - parentWS.RowPitch / 2
                    Exit For
                End If
            Next
        End While

        ' Subtracts half the block's own pitch, so the position is the block's corner rather than
        ' its centre.
        xPos -= Math.Abs(CurWS.ColPitch / 2)
        yPos -= Math.Abs(CurWS.RowPitch / 2)

        ' Positions are measured from the wafer shape's centre. For example, Left 10, Width 400,
        ' xPos 1000 and scale 0.1 give 10 + 200 + 100 = 310.
        shpRefBlock.Top = CType(shpWafer.Top + shpWafer.Height / 2 + yPos * ScaledScreenPerMil, Integer)
        shpRefBlock.Left = CType(shpWafer.Left + shpWafer.Width / 2 + xPos * ScaledScreenPerMil, Integer)

        ShpRefBlock2.Top = CType(shpWafer.Top + shpWafer.Height / 2 + yPos * ScaledScreenPerMil, Integer)
        ShpRefBlock2.Left = CType(shpWafer.Left + shpWafer.Width / 2 + xPos * ScaledScreenPerMil, Integer)
        ' The second shape spans the whole block: pitch × die count × scale. For example, a pitch
        ' of 500 with 10 columns at 0.1 gives 500 pixels.
        ShpRefBlock2.Width = CType(Math.Abs(CurWS.ColPitch * ScaledScreenPerMil * CurWS.Columns), Integer)
        ShpRefBlock2.Height = CType(Math.Abs(CurWS.RowPitch * ScaledScreenPerMil * CurWS.Rows), Integer)

    End Sub

    Private Sub txtXDies_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtXDies.KeyUp
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Enter Then
            txtXDies_Leave(txtXDies, New System.EventArgs())
        End If
    End Sub

    Private Sub txtXDies_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtXDies.Leave
        ' No redraw follows, so ShpRefBlock2 shows the new column count only on the next
        ' ShowWafPos.
        CurWS.Columns = Short.Parse(txtXDies.Text)
    End Sub

    Private Sub txtXPitch_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtXPitch.KeyUp
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Enter Then
            txtXPitch_Leave(txtXPitch, New System.EventArgs())
        End If
    End Sub

    Private Sub txtXPitch_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtXPitch.Leave
        CurWS.ColPitch = Single.Parse(txtXPitch.Text)
        ShowWafPos()
    End Sub

    Private Sub txtYDies_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtYDies.KeyUp
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Enter Then
            txtYDies_Leave(txtYDies, New System.EventArgs())
        End If
    End Sub

    Private Sub txtYDies_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtYDies.Leave
        ' Like the column count, the new row count appears only on the next redraw.
        CurWS.Rows = Short.Parse(txtYDies.Text)
    End Sub

    Private Sub txtYPitch_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtYPitch.KeyUp
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Enter Then
            txtYPitch_Leave(txtYPitch, New System.EventArgs())
        End If
    End Sub

    Private Sub txtYPitch_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtYPitch.Leave
        CurWS.RowPitch = Single.Parse(txtYPitch.Text)
        ' Writes the parsed value back, so the box shows the number as a Single formats it.
        txtYPitch.Text = CType(CurWS.RowPitch, String)
        ShowWafPos()
    End Sub

    'Do Nothing but let the controls do their job in the groupbox
    Private Sub fmeCommonSettings_Enter(sender As System.Object, e As System.EventArgs) Handles fmeCommonSettings.Enter
        ' Do Nothing!
    End Sub

    Private Sub tvWFBlocks_AfterSelect(sender As System.Object, e As System.Windows.Forms.TreeViewEventArgs) Handles tvWFBlocks.AfterSelect
        ' SelectedNode can be Nothing, for example after the tree is cleared, so ShowNode runs
        ' only for a real node.
        If tvWFBlocks.SelectedNode IsNot Nothing Then
            ShowNode(tvWFBlocks.SelectedNode.Name)
        End If
    End Sub

    Private Sub frmWaferDescription_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Removes the handler that Load added, so objWaferDesc no longer keeps this closed form
        ' alive or calls ParamReset on it.
        RemoveHandler objWaferDesc.ContextReset, AddressOf ParamReset 'new: 1-19-2010
    End Sub

End Class

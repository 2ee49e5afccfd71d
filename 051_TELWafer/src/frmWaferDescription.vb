' Edits a wafer setup held in the shared objWaferDesc: wafer-level values, the list of named wafer
' maps, and a tree of blocks in which each block may name a parent block. RefreshTVNodes builds
' tvWFBlocks from the block list, and selecting a node runs ShowNode, which makes that block CurWS
' and fills the block fields. Each block text box writes back to CurWS when it loses focus or when
' Enter is pressed, so CurWS must be the shown block before any edit is committed. ShowWafPos
' draws the block's reference rectangle on the wafer shape by summing offsets up the parent chain,
' and two buttons read stage positions from objProber to measure reference offsets. An optional
' CSV file named by objTester.waferInfoFile supplies preset block parameters, filtered by test
' group, that are applied through the same Leave handlers.
Option Explicit On

Imports Quasi97.clsCommonFunc
Imports System.IO

Partial Friend Class frmWaferDescription
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Prefix passed with every ExceptionHandler call so reported errors name this form.
    ''' </summary>
    Const ErrModId As String = "frmWaferDescription: "
    ''' <summary>
    ''' Block whose fields are on screen; every block text box handler, RenameBlock and the
    ''' reference-position button read or write this object, and RefreshTVNodes resets it to
    ''' structure 0.
    ''' </summary>
    Private CurWS As clsBlockInfo
    ''' <summary>
    ''' Raw CSV lines currently listed in cmbWaferInfo, in the same order; entry k belongs to combo
    ''' item k + 1 because item 0 is a blank entry.
    ''' </summary>
    Dim displayedWaferInfo As List(Of String)

    Private Sub cmbProdOrder_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbProdOrder.SelectedIndexChanged
        Try
            ' The value is written and then read back, so the combo shows whatever index the
            ' ProductionOrder property keeps.
            objWaferDesc.ProductionOrder = CShort(cmbProdOrder.SelectedIndex)
            cmbProdOrder.SelectedIndex = objWaferDesc.ProductionOrder
        Catch ex As Exception
            ExceptionHandler("cmbProdOrder_Click", ex, ErrModId)
        End Try
    End Sub

    Private Sub cmdAddBlock_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddBlock.Click
        Dim newWs As clsBlockInfo
        Try
            newWs = objWaferDesc.AddWFStructure()
            ' An empty ParentStructure marks a root block; RefreshTVNodes places such blocks at
            ' the top level of the tree.
            newWs.ParentStructure = ""
            objWaferDesc.UpdateWGridsHS()
            RefreshTVNodes()
            ' Nodes.Item by key searches only top-level nodes, which is enough here because the
            ' new block is a root; node keys are block names.
            tvWFBlocks.SelectedNode = tvWFBlocks.Nodes.Item(newWs.StrName)
            ' The synthetic click passes MouseButtons.None, so tvWFBlocks_NodeClick does nothing
            ' with it; the fields are refreshed by the AfterSelect event raised when SelectedNode
            ' is set.
            Call tvWFBlocks_NodeClick(Me.tvWFBlocks, New System.Windows.Forms.TreeNodeMouseClickEventArgs(tvWFBlocks.SelectedNode, System.Windows.Forms.MouseButtons.None, 0, 0, 0))
        Catch ex As Exception
            ExceptionHandler("cmdAddBlock_click", ex, ErrModId)
        End Try
    End Sub

    Private Sub cmdAddChild_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddChild.Click
        Dim newWs As clsBlockInfo
        Try
            newWs = objWaferDesc.AddWFStructure()
            ' The new block becomes a child of the block currently shown, so CurWS must be set
            ' before this button is used.
            newWs.ParentStructure = CurWS.StrName
            objWaferDesc.UpdateWGridsHS()
            RefreshTVNodes()
            ' A child sits below the top level, where Nodes.Item by key would not find it, so the
            ' nested lookup is used instead.
            tvWFBlocks.SelectedNode = LookupNodeRec(tvWFBlocks.Nodes, newWs.StrName)
            Call tvWFBlocks_NodeClick(Me.tvWFBlocks, New System.Windows.Forms.TreeNodeMouseClickEventArgs(tvWFBlocks.SelectedNode, System.Windows.Forms.MouseButtons.None, 0, 0, 0))
        Catch ex As Exception
            ExceptionHandler("cmdAddChild_Click", ex, ErrModId)
        End Try
    End Sub

    Private Sub cmdBuildWaferSetup_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBuildWaferSetup.Click
        ' Builds the map and stores it, then closes and reopens the database for the current setup
        ' name and reads the parameters back, so the form works on what was just written.
        objWaferDesc.BuildWaferMap()
        objWaferDesc.StoreParameters()
        objWaferDesc.CloseDbase()
        objWaferDesc.SetDBase(objWaferDesc.SetupName)
        objWaferDesc.RestoreParameters()
    End Sub

    Private Sub cmdCalculateRefXYPos_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCalculateRefXYPos.Click
        Dim RefDieCenter As PointF
        Dim Wc2C As System.Drawing.Point
        Dim WcC2C As PointF
        Dim i As Short
        Dim tmp As clsBlockInfo
        Dim space100 As String

        Try

            space100 = Space(30)

            ' Current stage position, taken as the centre of the reference die the operator has
            ' moved to.
            objProber.GetXYCoordinates(RefDieCenter)

            ' Wc2C receives the wafer centre position from the prober.
            objProber.RequestWaferCentPos(New Point(0, 0), Wc2C)

            WcC2C.X = 0 : WcC2C.Y = 0

            'Compute abs position of the actual ref die
            tmp = CurWS
            ' Walks up the parent chain, adding each ancestor's reference offset, root included,
            ' so WcC2C ends as the parent's absolute offset from the wafer centre.
            Do While tmp.ParentStructure <> ""
                For i = 0 To objWaferDesc.NumberOfStructures - 1
                    If objWaferDesc.GetWaferStructure(i).StrName = tmp.ParentStructure Then
                        tmp = objWaferDesc.GetWaferStructure(i)
                        WcC2C.X = WcC2C.X + tmp.ColRefOffset
                        WcC2C.Y = WcC2C.Y + tmp.RowRefOffset
                        Exit For
                    End If
                Next
            Loop

            ' The block offset is stored relative to its parent. Example: stage X 5000, wafer
            ' centre X 1000, parent offset 1500 whose root parent has offset 500, so WcC2C.X is
            ' 2000 and ColRefOffset becomes 5000 - 1000 - 2000 = 2000.
            CurWS.ColRefOffset = CSng(RefDieCenter.X - Wc2C.X - WcC2C.X)
            CurWS.RowRefOffset = CSng(RefDieCenter.Y - Wc2C.Y - WcC2C.Y)
            txtRefXPos.Text = CStr(CurWS.ColRefOffset)
            txtRefYPos.Text = CStr(CurWS.RowRefOffset)

            ShowWafPos()

        Catch ex As Exception
            ExceptionHandler("cmdCalculateRefXYPos", ex, ErrModId)
        End Try

    End Sub

    Private Sub cmdRemoveBlock_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRemoveBlock.Click
        Try
            ' Tree node keys equal block names, so the selected node's Name identifies the block
            ' to remove.
            objWaferDesc.RemoveWFStructure(0, tvWFBlocks.SelectedNode.Name)
            objWaferDesc.UpdateWGridsHS()
            RefreshTVNodes()
            ' After removal the first top-level node is selected, and AfterSelect then shows that
            ' block.
            tvWFBlocks.SelectedNode = tvWFBlocks.Nodes(0)
        Catch ex As Exception
            ExceptionHandler("cmdRemoveBlock_click", ex, ErrModId)
        End Try
    End Sub

    Private Sub cmdRemoveMap_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRemoveMap.Click
        ' Deletes the map whose name is shown in the combo, then rebuilds the combo list.
        objWaferDesc.DeleteWholeMap(cmbMapNumber.Text)
        Call RefreshMapCombo(Me.cmbMapNumber)
    End Sub

    Private Sub cmbMapNumber_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbMapNumber.SelectedIndexChanged
        Dim i As Integer

        ' Maps are looked up by name; MapCrossRefXAR pairs each map name with its map number.
        i = objWaferDesc.MapCrossRefXAR.FindIndex(Function(item) item.MapName = cmbMapNumber.Text)

        ' Only a change to a different map number triggers the optional store of the old map and
        ' the reload of the new one.
        If objWaferDesc.MapCrossRefXAR.Item(i).MapNumber <> objTester.WaferMapNumber Then
            If gUserMSGBox("Do you wish to store the old map first?", MsgBoxStyle.YesNo, "TELWafer") = MsgBoxResult.Yes Then
                objWaferDesc.StoreParameters()
            End If
            objTester.WaferMapNumber = objWaferDesc.MapCrossRefXAR.Item(i).MapNumber
            objWaferDesc.RestoreParameters()
        End If
    End Sub

    Private Sub cmdSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSave.Click
        ' Stores the current setup and then reads it back so the form and objWaferDesc hold the
        ' stored values.
        objWaferDesc.StoreParameters()

        'Restore wafer description parameters
        objWaferDesc.RestoreParameters()
    End Sub

    Private Sub cmdSetRefDieOffs_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetRefDieOffs.Click
        Dim Wc2C, Wc2CT As Point
        Dim curCenter As PointF
        Dim RefDieCenter As PointF
        Dim slopeLength As Double

        ' Wc2C receives the wafer centre; Wc2CT is passed with its default value of (0, 0).
        objProber.RequestWaferCentPos(Wc2CT, Wc2C)
        ' The current stage position is saved so the stage can be returned there after visiting
        ' the reference die.
        objProber.GetXYCoordinates(curCenter)
        objProber.MoveToReferenceDie(False, RefDieCenter)

        LblWaferAngle.Text = "Wafer Angle: X= " & CStr(objProber.XMoveSlope) & "; Y= " & CStr(objProber.YMoveSlope)

        LblWaferAngle.Text = "Wafer Angle: X= " & CStr(objProber.XMoveSlope) & "; Y= " & CStr(objProber.YMoveSlope)

        slopeLength = Math.Sqrt(objProber.XMoveSlope ^ 2 + objProber.YMoveSlope ^ 2)

        ' The wafer-level reference die offset is the reference die position minus the wafer
        ' centre. Example: die at X 12000 with centre at X 10000 gives RefDieXOffs 2000.
        objWaferDesc.RefDieXOffs = CSng(RefDieCenter.X - Wc2C.X)
        objWaferDesc.RefDieYOffs = CSng(RefDieCenter.Y - Wc2C.Y)

        objProber.WCenter = New PointF(CSng(Wc2C.X), CSng(Wc2C.Y))

        txtRefDieXOffs.Text = CStr(objWaferDesc.RefDieXOffs)
        txtRefDieYOffs.Text = CStr(objWaferDesc.RefDieYOffs)

        ' Returns the stage to the position saved before the move to the reference die, then lets
        ' the prober handle pending service requests.
        objProber.GoToAbsolutePosition(New Point(CInt(curCenter.X), CInt(curCenter.Y)), 1)
        objProber.HandleUnproccessedSRQs()
    End Sub

    Private Sub frmWaferDescription_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            'Show selected wafer set-up
            Me.Text = "Wafer Setup - " & objWaferDesc.SetupName

            'Fill the necessary info
            txtOperatorDesc.Text = objWaferDesc.OperatorDescription
            txtWaferSN.Text = objWaferDesc.WaferSNModule
            txtWaferSize.Text = CStr(objWaferDesc.WaferDiameter)

            ' cmbProdOrder's index is the ProductionOrder value itself, so the combo items must be
            ' in ProductionOrder order.
            cmbProdOrder.SelectedIndex = objWaferDesc.ProductionOrder
            txtRefDieXOffs.Text = CStr(objWaferDesc.RefDieXOffs)
            txtRefDieYOffs.Text = CStr(objWaferDesc.RefDieYOffs)

            LblWaferAngle.Text = "Wafer Angle: X= " & CStr(objProber.XMoveSlope) & "; Y= " & CStr(objProber.YMoveSlope)

            RefreshMapCombo(Me.cmbMapNumber)

            RefreshTVNodes()
            ' With no blocks there is no node to select, so CurWS stays as RefreshTVNodes set it.
            If tvWFBlocks.Nodes.Count = 0 Then
                gUserMSGBox("Your wafer map does not contain any blocks", MsgBoxStyle.OkOnly, "TELWafer")
            Else
                tvWFBlocks.SelectedNode = tvWFBlocks.Nodes(0)
            End If
            Call tvWFBlocks_Click(Me.tvWFBlocks, New System.EventArgs())
            ' Reads the optional wafer-info CSV last, after the block fields are filled.
            initWaferInfo()

        Catch ex As Exception
            ExceptionHandler("Form_Load", ex, ErrModId)
        End Try
    End Sub

    Private Sub cmdAddMap_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddMap.Click
        Dim mapName As String
        Dim num As Short
        ' InputBox returns an empty string both when cancelled and when nothing is typed, and both
        ' cases are treated as a cancel.
        mapName = InputBox("Please Enter the Map Name")

        If mapName = "" Then
            'Canceled by user
            Exit Sub
        End If

        'If this name exists
        With objWaferDesc
            ' Map names must be unique because cmbMapNumber_SelectedIndexChanged finds a map by
            ' its name.
            If .MapCrossRefXAR.Exists(
                Function(item) item.MapName = mapName
            ) Then
                gUserMSGBox("The map with this name already exists. Please try again.", MsgBoxStyle.OkOnly, "TELWafer")
                Exit Sub
            End If

            'Otherwise get number
            num = CShort(.MapCrossRefXAR.Count)
            ' Picks the lowest map number from 1 to 32 not already used; if all 32 are used, the
            ' loop finishes with num = 33.
            For num = 1 To 32
                If Not .MapCrossRefXAR.Exists(
                    Function(item) item.MapNumber = num
                ) Then Exit For
            Next

            'And add it to the list
            .MapCrossRefXAR.Add(New clsWaferDesc.clsWaferMapItem() With {.MapName = mapName, .MapNumber = num})
            ' The new map becomes the tester's current map before the store, so StoreParameters
            ' writes under the new map number.
            objTester.WaferMapNumber = num
            objWaferDesc.StoreParameters()

            'Reload form
            RefreshMapCombo(Me.cmbMapNumber)
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds tvWFBlocks from the block list, with node keys and texts equal to block names, and
    ''' resets CurWS to structure 0.
    ''' </summary>
    Private Sub RefreshTVNodes()
        Dim i As Short
        Dim curBlock As clsBlockInfo
        Dim nodeList As New List(Of String)

        Try
            CurWS = objWaferDesc.GetWaferStructure(0)
            tvWFBlocks.Nodes.Clear()
            ' Repeats passes over the block list until every block has a node, because a child can
            ' only be added once its parent's node exists. Example: with list [B (parent A), A
            ' (root)], the first pass adds A and skips B, and the second pass adds B under A.
            Do
                For i = 0 To objWaferDesc.NumberOfStructures - 1
                    curBlock = objWaferDesc.GetWaferStructure(i)
                    ' nodeList records the names already placed, so no block is added twice across
                    ' passes.
                    If Not nodeList.Contains(curBlock.StrName) Then
                        If curBlock.ParentStructure = "" Then
                            tvWFBlocks.Nodes.Add(curBlock.StrName, curBlock.StrName)
                            nodeList.Add(curBlock.StrName)
                        Else
                            If nodeList.Contains(curBlock.ParentStructure) Then
                                LookupNodeRec(tvWFBlocks.Nodes, curBlock.ParentStructure).Nodes.Add(curBlock.StrName, curBlock.StrName)
                                nodeList.Add(curBlock.StrName)
                            End If
                        End If
                    End If
                Next
            Loop Until nodeList.Count = objWaferDesc.NumberOfStructures
        Catch ex As Exception
            ExceptionHandler("RefreshTVNodes", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Renames CurWS, not necessarily the edited node, so the edited node must be the block last
    ''' shown; a rejected rename cancels the edit and the node keeps its old label.
    ''' </summary>
    Private Sub tvWFBlocks_AfterLabelEdit(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.NodeLabelEditEventArgs) Handles tvWFBlocks.AfterLabelEdit
        Dim cancel As Boolean

        cancel = eventArgs.CancelEdit
        If RenameBlock(eventArgs.Label) = True Then
            txtBlockName.Text = CurWS.StrName
        Else
            eventArgs.CancelEdit = True
        End If
    End Sub

    Private Sub tvWFBlocks_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tvWFBlocks.Click

    End Sub

    ''' <summary>
    ''' Clicking the node that is already selected raises no AfterSelect, so this handler re-shows
    ''' the block in that case.
    ''' </summary>
    Private Sub tvWFBlocks_NodeClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvWFBlocks.NodeMouseClick

        Dim curNode As TreeNode

        curNode = eventArgs.Node

        If eventArgs.Button = MouseButtons.Left Then
            If eventArgs.Node Is tvWFBlocks.SelectedNode Then
                ShowNode(tvWFBlocks.SelectedNode.Name)
            End If
        End If
    End Sub

    Private Sub txtBlockName_KeyUp(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBlockName.KeyUp
        ' Pressing Enter commits the value through the same Leave handler used when focus leaves
        ' the box; the other text boxes on the form follow the same pattern.
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
            txtBlockName_Leave(txtBlockName, New System.EventArgs())
        End If
    End Sub

    Private Sub txtBlockName_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBlockName.Leave
        RenameBlock(txtBlockName.Text)
        ' The box is reset to the block's actual name, so a rejected name reverts on screen.
        txtBlockName.Text = CurWS.StrName
    End Sub

    ''' <summary>
    ''' Returns True only when the name changed; an unchanged name, a numeric name or a name used by
    ''' another block returns False and leaves everything as it was.
    ''' </summary>
    Private Function RenameBlock(ByRef newName As String) As Boolean
        Dim tmp As clsBlockInfo
        Dim obflag As Boolean
        Dim i As Short
        Dim tmpNode As TreeNode
        Dim nameBackup As String

        RenameBlock = False
        obflag = False
        nameBackup = CurWS.StrName

        If CurWS.StrName = newName Then
            RenameBlock = False
            Exit Function
        End If

        If IsNumeric(newName) Then
            gUserMSGBox("can not be a number", MsgBoxStyle.OkOnly, "TELWafer")
            RenameBlock = False
            Exit Function
        End If

        ' A Nothing result from the lookup is taken to mean no block has that name yet.
        If objWaferDesc.GetWaferStructure(0, newName) Is Nothing Then
            ' The node is found under the old name before the block is renamed; afterwards its
            ' Text and its Name key are both updated so later lookups by name keep working.
            tmpNode = LookupNodeRec(tvWFBlocks.Nodes, CurWS.StrName)
            CurWS.StrName = newName
            tmpNode.Text = CurWS.StrName
            tmpNode.Name = CurWS.StrName

            ' Children refer to their parent by name, so every block whose ParentStructure held
            ' the old name is re-pointed. Example: renaming A to B changes child C's
            ' ParentStructure from A to B.
            For i = 0 To objWaferDesc.NumberOfStructures - 1
                tmp = objWaferDesc.GetWaferStructure(i)
                If tmp.ParentStructure = nameBackup Then
                    tmp.ParentStructure = newName
                End If
            Next i
            RenameBlock = True
        End If
    End Function

    Private Sub txtColor_KeyUp(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtColor.KeyUp
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
            txtColor_Leave(txtColor, New System.EventArgs())
        End If
    End Sub

    Private Sub txtColor_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtColor.Leave
        Try
            ' The box holds the colour in hexadecimal, as ShowNode writes it with Hex; prefixing
            ' "&h" makes CInt parse it as hex, so "FF00" gives 65280. Invalid text is reported
            ' through ExceptionHandler.
            CurWS.StrColor = CInt("&h" & txtColor.Text)
        Catch ex As Exception
            ExceptionHandler("txtColor_Leave", ex, ErrModId)
        End Try
    End Sub

    Private Sub txtComment_KeyUp(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtComment.KeyUp
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
            txtComment_Leave(txtComment, New System.EventArgs())
        End If
    End Sub

    Private Sub txtComment_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtComment.Leave
        CurWS.StrComment = txtComment.Text
    End Sub

    Private Sub txtOperatorDesc_KeyUp(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtOperatorDesc.KeyUp
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
            txtOperatorDesc_Leave(txtOperatorDesc, New System.EventArgs())
        End If
    End Sub

    Private Sub txtOperatorDesc_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtOperatorDesc.Leave
        Try
            objWaferDesc.OperatorDescription = txtOperatorDesc.Text

        Catch ex As Exception
            ExceptionHandler("txtOperatorDesc_LostFocus", ex, ErrModId)
        End Try
    End Sub

    Private Sub txtPrefix_KeyUp(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPrefix.KeyUp
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
            txtPrefix_Leave(txtPrefix, New System.EventArgs())
        End If
    End Sub

    Private Sub txtPrefix_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPrefix.Leave
        CurWS.Prefix = txtPrefix.Text
    End Sub

    Private Sub txtRefDieXOffs_KeyUp(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRefDieXOffs.KeyUp
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
            txtRefDieXOffs_Leave(txtRefDieXOffs, New System.EventArgs())
        End If
    End Sub

    Private Sub txtRefDieXOffs_Leave(ByVal eventSender As System.Object, ByVal e As System.EventArgs) Handles txtRefDieXOffs.Leave
        ' This box edits the wafer-level reference die offset, not a field of CurWS.
        objWaferDesc.RefDieXOffs = Single.Parse(txtRefDieXOffs.Text)
    End Sub

    Private Sub txtRefDieYOffs_KeyUp(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRefDieYOffs.KeyUp
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
            txtRefDieYOffs_Leave(txtRefDieYOffs, New System.EventArgs())
        End If
    End Sub

    Private Sub txtRefDieYOffs_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtRefDieYOffs.Leave
        objWaferDesc.RefDieYOffs = Single.Parse(txtRefDieYOffs.Text)
    End Sub

    Private Sub txtRefX_KeyUp(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRefX.KeyUp
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
            txtRefX_Leave(txtRefX, New System.EventArgs())
        End If
    End Sub

    Private Sub txtRefX_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtRefX.Leave
        CurWS.ColRef = Short.Parse(txtRefX.Text)
    End Sub

    Private Sub txtRefXPos_KeyUp(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRefXPos.KeyUp
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
            txtRefXPos_Leave(txtRefXPos, New System.EventArgs())
        End If
    End Sub

    Private Sub txtRefXPos_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtRefXPos.Leave
        Try
            ' Changing the block offset moves the drawn reference rectangle, so the wafer picture
            ' is redrawn.
            CurWS.ColRefOffset = Single.Parse(txtRefXPos.Text)
            ShowWafPos()
        Catch ex As Exception
            ExceptionHandler("txtRefXPos_Leave", ex, ErrModId)
        End Try
    End Sub

    Private Sub txtRefY_KeyUp(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRefY.KeyUp
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
            txtRefY_Leave(txtRefY, New System.EventArgs())
        End If
    End Sub

    Private Sub txtRefY_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtRefY.Leave
        CurWS.RowRef = Short.Parse(txtRefY.Text)
    End Sub

    Private Sub txtRefYPos_KeyUp(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRefYPos.KeyUp
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
            txtRefYPos_Leave(txtRefYPos, New System.EventArgs())
        End If
    End Sub

    Private Sub txtRefYPos_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtRefYPos.Leave
        CurWS.RowRefOffset = Single.Parse(txtRefYPos.Text)
        ShowWafPos()
    End Sub

    Private Sub txtWaferSize_KeyUp(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtWaferSize.KeyUp
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
            txtWaferSize_Leave(txtWaferSize, New System.EventArgs())
        End If
    End Sub

    Private Sub txtWaferSize_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtWaferSize.Leave
        ' The wafer diameter sets the drawing scale in ShowWafPos, so the picture is redrawn.
        objWaferDesc.WaferDiameter = CSng(txtWaferSize.Text)
        ShowWafPos()
    End Sub

    Private Sub txtWaferSN_KeyUp(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtWaferSN.KeyUp
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
            txtWaferSN_Leave(txtWaferSN, New System.EventArgs())
        End If
    End Sub

    Private Sub txtWaferSN_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtWaferSN.Leave
        Try
            objWaferDesc.WaferSNModule = txtWaferSN.Text
            ' Reads the value back so the box shows what the WaferSNModule property stores.
            txtWaferSN.Text = objWaferDesc.WaferSNModule
        Catch ex As Exception
            ExceptionHandler("txtWaferSN_LostFocus", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the block with the given name and makes it CurWS; an unknown name leaves CurWS and
    ''' every field unchanged.
    ''' </summary>
    Private Sub ShowNode(ByRef nodeKey As String)
        Try
            Dim i As clsBlockInfo
            i = objWaferDesc.GetWaferStructure(0, nodeKey)

            If Not i Is Nothing Then
                CurWS = i
            Else
                Exit Sub
            End If

            txtBlockName.Text = CurWS.StrName
            lblParent.Text = CurWS.ParentStructure
            txtComment.Text = CurWS.StrComment
            txtPrefix.Text = CurWS.Prefix
            ' Written in hex so that txtColor_Leave can parse it back with the "&h" prefix.
            txtColor.Text = Hex(CurWS.StrColor)
            txtXDies.Text = CStr(CurWS.Columns)
            txtYDies.Text = CStr(CurWS.Rows)
            txtXPitch.Text = CStr(CurWS.ColPitch)
            txtYPitch.Text = CStr(CurWS.RowPitch)
            txtRefX.Text = CStr(CurWS.ColRef)
            txtRefY.Text = CStr(CurWS.RowRef)
            txtRefXPos.Text = CStr(CurWS.ColRefOffset)
            txtRefYPos.Text = CStr(CurWS.RowRefOffset)

            ShowWafPos()

        Catch ex As Exception
            ExceptionHandler("ShowNode", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Draws shpRefBlock on shpWafer: the scale maps the wafer diameter, multiplied by 1000, onto
    ''' the shape width, and the rectangle is placed relative to the shape's centre.
    ''' </summary>
    Private Sub ShowWafPos()
        Dim Ratio As Single
        Dim i As Short
        Dim AbsCol, AbsRow As Single
        Dim tmpArr As clsBlockInfo

        ' Example: a shape 300 wide with diameter 150 gives Ratio 300 / 150000 = 0.002.
        Ratio = CSng(shpWafer.Width / (objWaferDesc.WaferDiameter * 1000.0))
        shpRefBlock.Width = CInt(Math.Abs(CurWS.ColPitch * Ratio))
        shpRefBlock.Height = CInt(Math.Abs(CurWS.RowPitch * Ratio))
        ' Sizes are clamped to at least 25 so a small pitch stays visible; with Ratio 0.002 a
        ' pitch of 5000 gives 10, which becomes 25.
        If shpRefBlock.Width < 25 Then shpRefBlock.Width = 25
        If shpRefBlock.Height < 25 Then shpRefBlock.Height = 25

        'Compute abs position of the actual ref die
        AbsCol = CurWS.ColRefOffset
        AbsRow = CurWS.RowRefOffset
        ' Starts from the block's own offset and walks up the parent chain, adding each ancestor's
        ' offset minus half that ancestor's pitch.
        tmpArr = CurWS
        Do While tmpArr.ParentStructure <> ""
            For i = 0 To objWaferDesc.NumberOfStructures - 1
                If objWaferDesc.GetWaferStructure(i).StrName = tmpArr.ParentStructure Then
                    tmpArr = objWaferDesc.GetWaferStructure(i)
                    AbsCol = AbsCol + tmpArr.ColRefOffset - tmpArr.ColPitch / 2
                    AbsRow = AbsRow + tmpArr.RowRefOffset - tmpArr.RowPitch / 2
                    Exit For
                End If
            Next
        Loop

        ' Subtracting half of the block's own pitch turns its centre position into the rectangle's
        ' top-left corner. Example: a root block with offset 2000 and pitch 5000 gives AbsCol
        ' -500.
        AbsCol = AbsCol - Math.Abs(CurWS.ColPitch / 2)
        AbsRow = AbsRow - Math.Abs(CurWS.RowPitch / 2)

        'Convert abs position to rectangle coordinates
        shpRefBlock.Top = CInt(shpWafer.Top + shpWafer.Height / 2 + AbsRow * Ratio)
        ' With a shape centre 150 from its Left edge and AbsCol -500 at Ratio 0.002, Left becomes
        ' shpWafer.Left + 150 - 1 = shpWafer.Left + 149.
        shpRefBlock.Left = CInt(shpWafer.Left + shpWafer.Width / 2 + AbsCol * Ratio)

    End Sub

    Private Sub txtXDies_KeyUp(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtXDies.KeyUp
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
            txtXDies_Leave(txtXDies, New System.EventArgs())
        End If
    End Sub

    Private Sub txtXDies_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtXDies.Leave
        CurWS.Columns = Short.Parse(txtXDies.Text)
    End Sub

    Private Sub txtXPitch_KeyUp(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtXPitch.KeyUp
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
            txtXPitch_Leave(txtXPitch, New System.EventArgs())
        End If
    End Sub

    Private Sub txtXPitch_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtXPitch.Leave
        CurWS.ColPitch = Single.Parse(txtXPitch.Text)
        ShowWafPos()
    End Sub

    Private Sub txtYDies_KeyUp(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtYDies.KeyUp
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
            txtYDies_Leave(txtYDies, New System.EventArgs())
        End If
    End Sub

    Private Sub txtYDies_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtYDies.Leave
        CurWS.Rows = Short.Parse(txtYDies.Text)
    End Sub

    Private Sub txtYPitch_KeyUp(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtYPitch.KeyUp
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
            txtYPitch_Leave(txtYPitch, New System.EventArgs())
        End If
    End Sub

    Private Sub txtYPitch_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtYPitch.Leave
        CurWS.RowPitch = Single.Parse(txtYPitch.Text)
        ' Reads the stored value back, so "5000.0" is shown as "5000".
        txtYPitch.Text = CStr(CurWS.RowPitch)
        ShowWafPos()
    End Sub

    ''' <summary>
    ''' Main path for showing a block: setting SelectedNode, in code or by the user, lands here and
    ''' fills the fields through ShowNode.
    ''' </summary>
    Private Sub tvWFBlocks_AfterSelect(sender As Object, e As System.Windows.Forms.TreeViewEventArgs) Handles tvWFBlocks.AfterSelect
        If tvWFBlocks.SelectedNode IsNot Nothing Then
            ShowNode(tvWFBlocks.SelectedNode.Name)
        End If
    End Sub

    ''' <summary>
    ''' Loads the optional wafer-info CSV into objTester.waferInfo and objTester.waferTestGroup and
    ''' shows the two combos; without the file the combos are hidden and txtPrefix is widened to
    ''' take their place.
    ''' </summary>
    Private Sub initWaferInfo()
        Dim streamReader As StreamReader = Nothing
        Dim curLine As String = ""
        Try

            If Not File.Exists(objTester.waferInfoFile) Then
                'Disable list
                Me.cmbWaferInfo.Enabled = False
                Me.cmbWaferInfo.Visible = False
                Me.cmbTestGroup.Enabled = False
                Me.cmbTestGroup.Visible = False
                Me.txtPrefix.Width = 263
                ' An empty path just hides the combos, while a path naming a missing file is
                ' reported through ExceptionHandler.
                If objTester.waferInfoFile <> "" Then
                    Throw New Exception("The file '" & objTester.waferInfoFile & "' was not found.")
                End If
            Else
                If objTester.waferInfo Is Nothing Then
                    objTester.waferInfo = New List(Of String)
                End If
                If objTester.waferTestGroup Is Nothing Then
                    objTester.waferTestGroup = New List(Of String)
                End If

                Me.txtPrefix.Width = 95
                Me.cmbWaferInfo.Enabled = True
                Me.cmbWaferInfo.Visible = True
                Me.cmbTestGroup.Enabled = True
                Me.cmbTestGroup.Visible = True

                streamReader = New System.IO.StreamReader(objTester.waferInfoFile)
                objTester.waferInfo.Clear()
                objTester.waferTestGroup.Clear()
                Me.cmbWaferInfo.Items.Clear()
                Me.cmbTestGroup.Items.Clear()
                Me.cmbWaferInfo.Items.Add("")
                Me.cmbTestGroup.Items.Add("ALL")
                ' Setting the index raises cmbTestGroup_SelectedIndexChanged, which runs
                ' populateWaferInfo over the just-cleared lists; the full listing comes from the
                ' call after the read loop.
                Me.cmbTestGroup.SelectedIndex = 0

                While Not streamReader.EndOfStream

                    If streamReader.EndOfStream Then
                        Exit While
                    End If
                    curLine = streamReader.ReadLine
                    Dim parts() As String = Split(curLine, ",")
                    ' Lines containing "Enumerator" or "(Optional)" are skipped as header lines.
                    ' Lines with fewer than 12 comma fields are skipped too, because field 11 is
                    ' the test group.
                    If parts.Length >= 12 AndAlso Not (curLine.Contains("Enumerator") Or curLine.Contains("(Optional)")) Then
                        objTester.waferInfo.Add(curLine)
                        ' Field 11 is the test group; each distinct group is kept once, in order
                        ' of first appearance.
                        If Not objTester.waferTestGroup.Contains(parts(11)) Then
                            objTester.waferTestGroup.Add(parts(11))
                        End If
                    End If
                End While
                ' Fills both combos from the lists just read.
                populateWaferInfo()
            End If
        Catch ex As Exception
            ExceptionHandler("initWaferInfo", ex, ErrModId)
        Finally
            If streamReader IsNot Nothing Then
                streamReader.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds cmbWaferInfo from objTester.waferInfo, keeping only lines of the selected test
    ''' group, or every line when "ALL" is selected; a blank item 0 lets the operator leave a
    ''' block's fields untouched.
    ''' </summary>
    Private Sub populateWaferInfo()
        Dim curParams() As String
        Try
            If File.Exists(objTester.waferInfoFile) Then
                If displayedWaferInfo Is Nothing Then
                    displayedWaferInfo = New List(Of String)
                End If

                displayedWaferInfo.Clear()
                Me.cmbWaferInfo.Items.Clear()
                Me.cmbWaferInfo.Items.Add("")

                For Each strVal As String In objTester.waferTestGroup
                    ' Empty group names are left out, and groups already in the combo are skipped,
                    ' so repeated calls do not duplicate entries.
                    If strVal <> "" AndAlso Not Me.cmbTestGroup.Items.Contains(strVal) Then
                        Me.cmbTestGroup.Items.Add(strVal)
                    End If
                Next

                ' Index 0 is "ALL", which initWaferInfo selects before this runs, so SelectedIndex
                ' is not -1 here.
                Dim curGroup As String = Me.cmbTestGroup.Items(Me.cmbTestGroup.SelectedIndex)

                For Each newInfo As String In objTester.waferInfo

                    curParams = (Split(newInfo, ","))
                    If curGroup = "ALL" Then
                        displayedWaferInfo.Add(newInfo)
                        ' The combo shows field 0 of the line, while displayedWaferInfo keeps the
                        ' whole line at the matching position.
                        Me.cmbWaferInfo.Items.Add(curParams(0))
                    ElseIf curGroup = curParams(11) Then
                        displayedWaferInfo.Add(newInfo)
                        Me.cmbWaferInfo.Items.Add(curParams(0))
                    End If
                Next
            End If
        Catch ex As Exception
            ExceptionHandler("populateWaferInfo", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Applies one CSV line to CurWS, field by field, in the order prefix, reference X and Y
    ''' offsets, reference column and row, X and Y pitch, X and Y die counts, colour and comment;
    ''' each value goes through its box's Leave handler so parsing and redraws match manual entry.
    ''' Field 11, the test group, is not applied.
    ''' </summary>
    Private Sub populateParams(ByVal str As String)
        Dim params() As String = Split(str, ",")

        Me.txtPrefix.Text = params(0)
        Me.txtPrefix_Leave(Me.txtPrefix, New EventArgs)

        Me.txtRefXPos.Text = params(1)
        Me.txtRefXPos_Leave(Me.txtRefXPos, New EventArgs)

        Me.txtRefYPos.Text = params(2)
        Me.txtRefYPos_Leave(Me.txtRefYPos, New EventArgs)

        Me.txtRefX.Text = params(3)
        Me.txtRefX_Leave(Me.txtRefX, New EventArgs)

        Me.txtRefY.Text = params(4)
        Me.txtRefY_Leave(Me.txtRefY, New EventArgs)

        Me.txtXPitch.Text = params(5)
        Me.txtXPitch_Leave(Me.txtXPitch, New EventArgs)

        Me.txtYPitch.Text = params(6)
        Me.txtYPitch_Leave(Me.txtYPitch, New EventArgs)

        Me.txtXDies.Text = params(7)
        Me.txtXDies_Leave(Me.txtXDies, New EventArgs)

        Me.txtYDies.Text = params(8)
        Me.txtYDies_Leave(Me.txtYDies, New EventArgs)

        ' An empty colour field becomes "0" so the hex parse in txtColor_Leave gives 0.
        If params(9) = "" Then params(9) = "0"
        Me.txtColor.Text = params(9)
        Me.txtColor_Leave(Me.txtColor, New EventArgs)

        Me.txtComment.Text = params(10)
        Me.txtComment_Leave(Me.txtComment, New EventArgs)

    End Sub

    Private Sub cmbWaferInfo_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmbWaferInfo.SelectedIndexChanged
        ' Item 0 is the blank entry and applies nothing; item k uses displayedWaferInfo(k - 1).
        If Me.cmbWaferInfo.SelectedIndex > 0 Then
            populateParams(Me.displayedWaferInfo(Me.cmbWaferInfo.SelectedIndex - 1))
        End If
    End Sub

    Private Sub cmbTestGroup_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmbTestGroup.SelectedIndexChanged
        ' A new group selection rebuilds the filtered wafer-info list.
        Call populateWaferInfo()
    End Sub

End Class

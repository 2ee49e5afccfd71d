' Main window of the wafer prober. Its handlers turn button, check box, text box and menu events
' into calls on the shared objProber, objWaferDesc, objTester and QST objects. After a move, the
' block, row and column controls are refreshed from objProber.CurrentBlock and CurDieVector, where
' X holds the row and Y holds the column. CrossRefAr maps each cmbMoveToBlock entry to an index in
' objWaferDesc.Blocks; SubFilterBlocks rebuilds it, and the navigation handlers and
' RefreshCurBlockRowCol read it. Closing is turned into hiding unless AllowClose is set, and the
' tray icon NID shows the form again.
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.PowerPacks
Imports Quasi97
Imports ISI.ServdotNET

Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Prefix passed to ExceptionHandler together with the handler name, so reported errors carry
    ''' this form's name.
    ''' </summary>
    Private Const ErrModId As String = "frmMain: "

    ''' <summary>
    ''' Mirrors the push-pin button. While True, ToggleForm will not hide the form and the form
    ''' stays TopMost. A user-initiated close resets it to False.
    ''' </summary>
    Public KeepVisible As Boolean
    ''' <summary>
    ''' ToggleForm's record of whether the form is hidden. Each ToggleForm call flips it.
    ''' </summary>
    Public FormHidden As Boolean
    ''' <summary>
    ''' Maps a cmbMoveToBlock item index to a block index in objWaferDesc.Blocks. It is sized to
    ''' Blocks.Length, but only its first Items.Count entries are filled.
    ''' </summary>
    Private CrossRefAr() As Short
    ''' <summary>
    ''' While False, FormClosing cancels the close and only hides the form, so the window object and
    ''' the tray icon survive.
    ''' </summary>
    Public AllowClose As Boolean = False

    ''' <summary>
    ''' Reconfigures the Quasi head table for one-slider mode, or restores the head count used by
    ''' the current stepping mode, and then re-applies head enabling on the prober.
    ''' </summary>
    Private Sub chk1SliderMode_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chk1SliderMode.CheckedChanged
        Try
            gOneSliderMode = chk1SliderMode.Checked
            If gOneSliderMode Then
                ' With both channels probed, two heads are declared. Column 1 of hdSelect is the
                ' select flag and column 5 is the channel, so head 1 goes on channel 0 and head 2
                ' on channel 1. Only head 0 is made current.
                If objTester.PrbBothChannels Then
                    QST.SystemParameters.NumberOfHeads = 2
                    QST.OptionsParameters.hdSelect(0, 1) = True ' Select Head 1
                    QST.OptionsParameters.hdSelect(0, 5) = 0    ' It has to be A
                    QST.OptionsParameters.hdSelect(1, 1) = True ' Select Head 2
                    QST.OptionsParameters.hdSelect(1, 5) = 1    ' It needs to be B
                    QST.QuasiParameters.CurrentHead = 0       ' We are only probing one channel in this septup with one slider mode
                Else
                    ' With a single channel, only head 1 is selected and it is routed to
                    ' objTester.ChToProbe.
                    QST.OptionsParameters.hdSelect(0, 1) = True ' Select Head 1
                    QST.OptionsParameters.hdSelect(0, 5) = objTester.ChToProbe    ' Channel we want to probe
                    QST.QuasiParameters.CurrentHead = 0       ' We are only probing one channel in this septup with one slider mode
                    QST.SystemParameters.NumberOfHeads = 1
                End If
            ElseIf objProber.BrokenBar Then
                ' Is enabled in Broken BarMode
                QST.SystemParameters.NumberOfHeads = objProber.BrokenBarNumSliders
            ElseIf objWaferDesc.ProductionOrder = eProdOrder.eByRow Then
                QST.SystemParameters.NumberOfHeads = objWaferDesc.MaxNumberofHeadsperRow()    ' Reset the channels to normal. They have to be setup for each die
            Else
                QST.SystemParameters.NumberOfHeads = objWaferDesc.MaxNumberofHeadsperCol()    ' Reset the channels to normal. They have to be setup for each die
            End If
            ' Called after every branch, so the prober's head enabling always matches the
            ' NumberOfHeads just set.
            objProber.EnableHeads()
        Catch ex As Exception        'Error on toggleSingle slider
            Call ExceptionHandler("chk1SliderMode_Click", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the arc option of broken-bar mode directly on the prober; nothing else is recomputed
    ''' here.
    ''' </summary>
    Private Sub chkArc_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkArc.CheckedChanged
        objProber.BrokenBarArc = chkArc.Checked
    End Sub

    ''' <summary>
    ''' The broken-bar frame follows the prober flag. The bar setup form is opened only when the
    ''' mode is switched on, not when it is switched off.
    ''' </summary>
    Private Sub chkBrokenBar_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkBrokenBar.CheckedChanged
        Try
            objProber.BrokenBar = chkBrokenBar.Checked
            fmeBrokenBar.Visible = objProber.BrokenBar
            If objProber.BrokenBar Then
                GShowForm(gfrmBarSetup, GetType(frmBarSetup))
            End If
        Catch ex As Exception
            Call ExceptionHandler("chkBrokenBar_Click", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the flag that makes cmdNextCol and cmdNextRow skip dies that are not enabled in the
    ''' block map.
    ''' </summary>
    Private Sub chkStepUsingMap_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkStepUsingMap.CheckedChanged
        Try
            objProber.DontGoToDisabledDies = chkStepUsingMap.Checked
        Catch ex As Exception
            Call ExceptionHandler("chkStepUsingMap_Click", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' The combo index itself is the stored TestAllBlocks value. frmMain_Load and frmMain_Activated
    ''' write it back into the combo.
    ''' </summary>
    Private Sub cmbDiesRange_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbDiesRange.SelectedIndexChanged
        Try
            objProber.TestAllBlocks = cmbDiesRange.SelectedIndex
        Catch ex As Exception
            Call ExceptionHandler("cmbDiesRange_Click", ex, ErrModId)
        End Try
    End Sub

    Private Sub cmdBlockMap_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBlockMap.Click
        Try
            ' Shows wafer map
            GShowForm(gFrmWaferSM, GetType(frmWaferSliderMap))
            ' Selects in the map form the same block chosen here, translated through CrossRefAr.
            ' With no selection the index is -1, and the resulting array exception goes to
            ' ExceptionHandler.
            gFrmWaferSM.cmbBlockList.SelectedIndex = CrossRefAr(cmbMoveToBlock.SelectedIndex)
        Catch ex As Exception
            Call ExceptionHandler("cmdBlockMap_Click", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Moves to the die the user typed in block-local user coordinates, inside the block selected
    ''' in cmbMoveToBlock.
    ''' </summary>
    Private Sub cmdGoToSlider_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGoToSlider.Click
        Try
            Dim PartsPerBlockRefX, PartsPerBlockRefY As Short

            ' Converts the typed X/Y, read with Val so non-numeric text becomes 0, from the
            ' block's user numbering into real row/column values, which are written into
            ' PartsPerBlockRefX/Y.
            objWaferDesc.GetRealFromUserSTR(Val(txtXSlInBlock.Text), Val(txtYSlInBlock.Text), PartsPerBlockRefX, PartsPerBlockRefY, objWaferDesc.Blocks(CrossRefAr(cmbMoveToBlock.SelectedIndex)).BlockName)
            Dim bChangedZ As Boolean = False
            ' In broken-bar mode with a custom Z while in contact, the probes are lifted before
            ' the move and put back after it. The same pattern wraps every manual move in this
            ' form.
            If objProber.BrokenBar And objProber.UseCustomZ And objProber.CustomZInProbeContact Then
                objProber.Probe(False)
                bChangedZ = True
            End If
            GoToSlider(CrossRefAr(cmbMoveToBlock.SelectedIndex), PartsPerBlockRefX, PartsPerBlockRefY)

            If bChangedZ Then objProber.Probe(True)
        Catch ex As Exception
            Call ExceptionHandler("cmdGoToSlider_Click", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Steps one column left or right within the current block. The two buttons are told apart by
    ''' their index in the cmdNextCol array built in frmMain_Load.
    ''' </summary>
    Private Sub cmdNextCol_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _cmdNextCol_1.Click, _cmdNextCol_0.Click
        Dim d As Short
        Dim StepSign, tmpCurCol As Short
        d = Array.IndexOf(cmdNextCol, eventSender)
        Try
            With objProber
                ' The step direction follows the sign of the column pitch. With a positive
                ' ColPitch, button 0 steps -1 and button 1 steps +1; a zero or negative pitch
                ' reverses both. Example: ColPitch 0.5, current column 3: button 0 targets 2 and
                ' button 1 targets 4.
                If objWaferDesc.Blocks(.CurrentBlock).About.ColPitch > 0.0# Then
                    StepSign = -1
                Else
                    StepSign = 1
                End If

                If d = 1 Then StepSign = StepSign * -1

                tmpCurCol = .CurDieVector.Y + StepSign
                ' A first step off either edge of the block ends the handler without any move.
                If tmpCurCol >= objWaferDesc.Blocks(.CurrentBlock).About.Columns Then Exit Sub
                If tmpCurCol < 0 Then Exit Sub
                ' When map stepping is on, the loop keeps stepping in the same direction until it
                ' finds an enabled die. Example: from column 3, column 4 disabled and 5 enabled
                ' lands on 5. When stepping is off, the loop exits on its first test and keeps the
                ' adjacent column.
                Do
                    If Not (.DontGoToDisabledDies) Then Exit Do
                    ' The block's indexer takes a Point of (row, column) and is True for an
                    ' enabled die.
                    If objWaferDesc.Blocks(.CurrentBlock)(New Drawing.Point(.CurDieVector.X, tmpCurCol)) Then Exit Do
                    tmpCurCol = tmpCurCol + StepSign
                Loop While tmpCurCol < objWaferDesc.Blocks(.CurrentBlock).About.Columns And tmpCurCol >= 0
                ' Repeats the bounds test because the skip loop can run past the edge. If every
                ' remaining column is disabled, no move happens.
                If tmpCurCol < objWaferDesc.Blocks(.CurrentBlock).About.Columns And tmpCurCol >= 0 Then
                    Dim bChangedZ As Boolean = False
                    If objProber.BrokenBar And objProber.UseCustomZ And objProber.CustomZInProbeContact Then
                        objProber.Probe(False)
                        bChangedZ = True
                    End If

                    ' The move stays in CurrentBlock, the block the bounds and map checks above use.
                    GoToSlider(.CurrentBlock, .CurDieVector.X, tmpCurCol)

                    If bChangedZ Then objProber.Probe(True)
                End If
            End With
        Catch ex As Exception
            Call ExceptionHandler("cmdNextCol", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Row counterpart of cmdNextCol_Click. It works on CurDieVector.X, Rows and RowPitch with the
    ''' same sign, edge and skip rules, and passes 1 as GoToSlider's last argument.
    ''' </summary>
    Private Sub cmdNextRow_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _cmdNextRow_1.Click, _cmdNextRow_0.Click
        Dim d As Short
        Dim StepSign, tmpCurRow As Short
        d = Array.IndexOf(cmdNextRow, eventSender)
        Try

            With objProber
                If objWaferDesc.Blocks(.CurrentBlock).About.RowPitch > 0.0# Then
                    StepSign = -1
                Else
                    StepSign = 1
                End If

                If d = 1 Then StepSign = StepSign * -1

                ' Example: RowPitch negative, current row 2, button 0: StepSign is +1 and the
                ' target row is 3, provided 3 is below Rows.
                tmpCurRow = .CurDieVector.X + StepSign
                If tmpCurRow >= objWaferDesc.Blocks(.CurrentBlock).About.Rows Then Exit Sub
                If tmpCurRow < 0 Then Exit Sub
                Do
                    If Not (.DontGoToDisabledDies) Then Exit Do
                    If objWaferDesc.Blocks(.CurrentBlock)(New Drawing.Point(tmpCurRow, .CurDieVector.Y)) Then Exit Do
                    tmpCurRow = tmpCurRow + StepSign
                Loop While tmpCurRow < objWaferDesc.Blocks(.CurrentBlock).About.Rows And tmpCurRow >= 0
                If tmpCurRow < objWaferDesc.Blocks(.CurrentBlock).About.Rows And tmpCurRow >= 0 Then
                    Dim bChangedZ As Boolean = False
                    If objProber.BrokenBar And objProber.UseCustomZ And objProber.CustomZInProbeContact Then
                        objProber.Probe(False)
                        bChangedZ = True
                    End If
                    GoToSlider(.CurrentBlock, tmpCurRow, .CurDieVector.Y, 1)
                    If bChangedZ Then objProber.Probe(True)
                End If
            End With
        Catch ex As Exception
            Call ExceptionHandler("cmdNextRow", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Brings the probes into contact. Above 50 degrees, the user must first confirm that the probe
    ''' card was aligned at that temperature.
    ''' </summary>
    Private Sub cmdProbe_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdProbe.Click
        Dim Temperature As Double
        Try
            Temperature = objProber.GetWaferTemp

            If Temperature > 50 Then
                Dim msg As String
                ' ToString("F2") shows the reading with two decimals, for example 85.127 becomes
                ' "85.13".
                msg = "Did you align probecard at temperature " & Temperature.ToString("F2") & Chr(186) & "C"
                ' Answering No cancels the probe; nothing is sent to the prober.
                If gUserMSGBox(msg, MsgBoxStyle.YesNo, "Temperature Control") = vbNo Then Exit Sub
            End If

            objProber.Probe(True)

        Catch ex As Exception
            Call ExceptionHandler("cmdProbe_Click", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Drives the stage to the wafer's reference die. The tracked position is then set from the
    ''' description's reference values rather than read back from the prober.
    ''' </summary>
    Private Sub cmdRefBlock_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRefBlock.Click
        Try
            Dim ChangedContact As Boolean = False
            If objProber.BrokenBar And objProber.UseCustomZ And objProber.CustomZInProbeContact Then
                objProber.Probe(False)
                ChangedContact = True
            End If

            objProber.MoveToReferenceDie()

            If ChangedContact Then objProber.Probe(True)
            ' Updated only after the move and any re-probe succeed. An exception in the move
            ' leaves the previous block and die untouched.
            objProber.CurrentBlock = objWaferDesc.BlockRef
            objProber.CurDieVector = New Drawing.Point(objWaferDesc.XRef, objWaferDesc.YRef)
            Call RefreshCurBlockRowCol()
        Catch ex As Exception
            Call ExceptionHandler("cmdRefBlock_Click", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Asks the prober to record broken-bar set point 0. The returned X/Y are shown only when
    ''' SetBBModeXY reports success.
    ''' </summary>
    Private Sub cmdSetPt1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetPt1.Click
        Try
            Dim PX, PY As Integer

            If objProber.SetBBModeXY(PX, PY, 0) Then
                txtSetPtX1.Text = PX
                txtSetPtY1.Text = PY
            End If

        Catch ex As Exception
            Call ExceptionHandler("cmdSetPt1_Click", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Records broken-bar set point 1. The returned point is not displayed; instead the prober's
    ''' pitch values are read back into the pitch boxes.
    ''' </summary>
    Private Sub cmdSetPt2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetPt2.Click
        Try
            Dim X1, Y1 As Integer

            If objProber.SetBBModeXY(X1, Y1, 1) Then
                txtXSliderBarPitch.Text = objProber.BrokenBarXPitch
                txtYSliderBarPitch.Text = objProber.BrokenBarYPitch
            End If

        Catch ex As Exception
            Call ExceptionHandler("cmdSetPt2_Click", ex, ErrModId)
        End Try
    End Sub

    Private Sub cmdUnprobe_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUnprobe.Click
        Try
            objProber.Probe(False)
        Catch ex As Exception
            Call ExceptionHandler("cmdUnprobe_Click", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' This toggle and cmdVideoBrBar both drive the same objVideo.Screen property, so either can
    ''' switch the video display.
    ''' </summary>
    Private Sub cmdVideo_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdVideo.CheckedChanged
        Try
            objVideo.Screen = cmdVideo.Checked
        Catch ex As Exception
            Call ExceptionHandler("cmdVideo_Click", ex, ErrModId)
        End Try
    End Sub

    Private Sub cmdVideoBrBar_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdVideoBrBar.CheckedChanged
        Try
            objVideo.Screen = cmdVideoBrBar.Checked
        Catch ex As Exception
            Call ExceptionHandler("cmdVideoBrBar_Click", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Moves to real position (0,0) of the current block, enables the heads for that position, and
    ''' refreshes the display. The button caption is "Home" or "0,0", but the action is the same.
    ''' </summary>
    Private Sub cmdZeroInBlock_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdZeroInBlock.Click
        Try
            Dim bChangedZ As Boolean = False
            If objProber.BrokenBar And objProber.UseCustomZ And objProber.CustomZInProbeContact Then
                objProber.Probe(False)
                bChangedZ = True
            End If
            objProber.MoveToSliderXYinBlock(New Drawing.Point(0, 0))
            objProber.EnableHeads(objProber.CurrentBlock, 0, 0)
            If bChangedZ Then objProber.Probe(True)
            Call RefreshCurBlockRowCol()
        Catch ex As Exception
            Call ExceptionHandler("cmdZeroInBlock_Click", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every activation, so the block list reflects the current enabled and child state of
    ''' the blocks, and the title shows the current setup file name.
    ''' </summary>
    Private Sub frmMain_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        Try
            Call SubFilterBlocks() ' Initialisation sub move from main
            Call RefreshCurBlockRowCol()
            cmbDiesRange.SelectedIndex = objProber.TestAllBlocks
            Me.Text = "EG Wafer Prober: " & System.IO.Path.GetFileName(objTester.WaferSetupFile)
        Catch ex As Exception
            Call ExceptionHandler("Form_Activate", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds cmbMoveToBlock and CrossRefAr with only leaf (Children = 0) and enabled blocks, and
    ''' keeps the previously selected block selected if it is still listed. Example: blocks 0 to 4,
    ''' block 1 with children, block 3 disabled: the list holds 0, 2, 4, CrossRefAr starts 0, 2, 4,
    ''' and a previous selection of block 4 becomes index 2.
    ''' </summary>
    Private Sub SubFilterBlocks()
        Dim a, CurIndex, CurBlckId As Short
        Dim tmp As String
        With objWaferDesc
            ' AndAlso keeps the array from being read on the first call, when CrossRefAr is still
            ' Nothing. The UBound test guards an index left over from an older, longer list.
            If (cmbMoveToBlock.SelectedIndex >= 0) AndAlso CrossRefAr IsNot Nothing Then
                If UBound(CrossRefAr) >= cmbMoveToBlock.SelectedIndex Then CurBlckId = CrossRefAr(cmbMoveToBlock.SelectedIndex)
            End If
            ' ReDim without Preserve discards the old mapping, which is why the previous block was
            ' read first. Zero blocks gives an empty array.
            ReDim CrossRefAr(.Blocks.Length - 1)
            CurIndex = 0
            cmbMoveToBlock.Items.Clear()
            For a = 0 To .Blocks.Length - 1
                If .Blocks(a).About.Children = 0 And .Blocks(a).Enabled Then
                    tmp = .GetUsrBlockFromReal(.Blocks(a).BlockName)
                    cmbMoveToBlock.Items.Add(tmp)
                    CrossRefAr(cmbMoveToBlock.Items.Count - 1) = a
                    If (a = CurBlckId) Then CurIndex = (cmbMoveToBlock.Items.Count - 1)
                End If
            Next a
            ' If the previous block is no longer listed, CurIndex stays 0 and the first entry is
            ' selected. An empty list leaves the combo without a selection.
            If CurIndex >= 0 And CurIndex < cmbMoveToBlock.Items.Count Then cmbMoveToBlock.SelectedIndex = CurIndex
        End With
    End Sub

    ''' <summary>
    ''' Restores the window position and builds the control arrays that the click handlers search
    ''' with Array.IndexOf. The arrays must exist before any of those handlers runs.
    ''' </summary>
    Private Sub frmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            Me.Left = objTester.frmMainLeft
            Me.Top = objTester.frmMainTop

            cmdNextCol = New System.Windows.Forms.Button() {_cmdNextCol_0, _cmdNextCol_1}
            cmdNextRow = New System.Windows.Forms.Button() {_cmdNextRow_0, _cmdNextRow_1}
            mnuLoadWafer = New System.Windows.Forms.ToolStripMenuItem() {_mnuLoadWafer_0, _mnuLoadWafer_1}
            mnuOpenSetup = New System.Windows.Forms.ToolStripMenuItem() {_mnuOpenSetup_0, _mnuOpenSetup_1}
            mnuSaveSetup = New System.Windows.Forms.ToolStripMenuItem() {_mnuSaveSetup_0, _mnuSaveSetup_1}
            FormHidden = False
            mnuOpenSetup = New System.Windows.Forms.ToolStripMenuItem() {_mnuOpenSetup_0, _mnuOpenSetup_1}

            ' Setting Checked raises CheckedChanged whenever the value differs from the designer
            ' state. The handlers then write the same value back to the prober, and chkBrokenBar
            ' also opens the bar setup form.
            chk1SliderMode.Checked = gOneSliderMode
            txtSetPtX1.Text = objProber.BarSetPt1X
            txtSetPtY1.Text = objProber.BarSetPt1Y
            txtXSliderBarPitch.Text = objProber.BrokenBarXPitch
            txtYSliderBarPitch.Text = objProber.BrokenBarYPitch

            ' A Boolean True converts to -1 in VB, so Math.Abs turns it into 1, which becomes
            ' Checked = True; False stays 0.
            chkBrokenBar.Checked = Math.Abs(CInt(objProber.BrokenBar))
            chkStepUsingMap.Checked = Math.Abs(CInt(objProber.DontGoToDisabledDies))

            chkArc.Checked = Math.Abs(CInt(objProber.BrokenBarArc))
            txtArcRadius.Text = objProber.BrokenBarRadius

            cmbDiesRange.SelectedIndex = objProber.TestAllBlocks

            ' Fills the block list and the position boxes now, without waiting for the first
            ' Activated event.
            frmMain_Activated(Me, New System.EventArgs())
        Catch ex As Exception
            Call ExceptionHandler("Form_Load", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the window position, and then either lets the close go through (AllowClose) or cancels
    ''' it and hides the form.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' The position is saved only when the form is not minimized, since a minimized
            ' window's Left/Top are not its normal position.
            If Me.WindowState <> FormWindowState.Minimized Then
                objTester.frmMainLeft = Me.Left
                objTester.frmMainTop = Me.Top
                Call objTester.StoreParameters()
            End If

            ' Only a user close clears the pin, so a pinned form still hides when the user closes
            ' it.
            If eventArgs.CloseReason = CloseReason.UserClosing Then
                KeepVisible = False
            End If

            ' Setting this raises tbPushPin's CheckedChanged, which also updates TopMost.
            tbPushPin.Checked = KeepVisible

            If AllowClose Then
                NID.Visible = False
                ' The tray icon is hidden and disposed only on a real close; otherwise it stays as
                ' the way back to the hidden form.
                NID.Dispose()
            Else
                ' With FormHidden False, this hides the form unless it is pinned and marks it
                ' hidden; the Cancel below keeps the form alive.
                ToggleForm(False)
                eventArgs.Cancel = True
            End If
        Catch ex As Exception
            Call ExceptionHandler("Form_QueryUnload", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Counts, across leaf enabled blocks, the dies that are enabled in the map and still have the
    ''' eNotTested outcome, and shows the total in the status bar. Example: two blocks with 4 and 5
    ''' such dies show "9 Selected Total".
    ''' </summary>
    Sub mnuCalcTotalSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCalcTotalSelected.Click
        Dim RowC, ColC As Short
        Dim TotalSelected As Integer
        Try
            With objWaferDesc
                For BlckC As Short = 0 To .Blocks.Length - 1
                    If .Blocks(BlckC).About.Children = 0 And .Blocks(BlckC).Enabled Then
                        For RowC = 0 To .Blocks(BlckC).About.Rows - 1
                            For ColC = 0 To .Blocks(BlckC).About.Columns - 1
                                If .Blocks(BlckC)(New Drawing.Point(RowC, ColC)) And (.Blocks(BlckC).TestOutcome(New Drawing.Point(RowC, ColC)) = eTestResult.eNotTested) Then
                                    TotalSelected = TotalSelected + 1
                                End If
                            Next ColC
                        Next RowC
                    End If
                Next BlckC
            End With
            SBar.Panels(0).Text = CStr(TotalSelected) & " Selected Total"
        Catch ex As Exception
            Call ExceptionHandler("mnuCalcTotalSelected", ex, ErrModId)
        End Try
    End Sub

    Sub mnuDescribeWafer_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDescribeWafer.Click
        GShowForm(gFrmWaferDescr, GetType(frmWaferDescription))
    End Sub

    Sub mnuDiagnostics_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDiagnostics.Click
        Try
            GShowForm(gFrmDiag, GetType(frmDiagnostics))
        Catch ex As Exception
            Call ExceptionHandler("mnuDiagnostics_Click", ex, ErrModId)
        End Try
    End Sub

    Sub mnuDieMap_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDieMap.Click
        ' Shows wafer map
        GShowForm(gFrmWaferSM, GetType(frmWaferSliderMap))
    End Sub

    Sub mnuLoadWafer_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _mnuLoadWafer_0.Click, _mnuLoadWafer_1.Click
        ' The first argument is True only for the second Load Wafer menu item.
        objProber.LoadWafer(eventSender Is _mnuLoadWafer_1, SBar.Panels(0))
    End Sub

    ''' <summary>
    ''' Item 0 creates a new setup by copying the WFSetups.mdt template from AppDataPath to a chosen
    ''' file. Item 1 opens an existing setup through OpenWaferSetup. The window title is updated in
    ''' both cases.
    ''' </summary>
    Sub mnuOpenSetup_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _mnuOpenSetup_0.Click, _mnuOpenSetup_1.Click
        Dim d As Short
        Dim strTempDbFile As String

        d = Array.IndexOf(mnuOpenSetup, eventSender)
        Try
            Select Case d
                Case 0 'User want to open a new setupfile
                    Dim CDGLoad As New SaveFileDialog()
                    CDGLoad.RestoreDirectory = False
                    CDGLoad.RestoreDirectory = False
                    CDGLoad.Title = "Save As"
                    CDGLoad.Filter = "Wafer Type Files (*.mdb)|*.mdb"
                    CDGLoad.ShowDialog()
                    ' A cancelled dialog, or a choice of the currently open setup, leaves
                    ' everything unchanged.
                    If Len(CDGLoad.FileName) = 0 Or CDGLoad.FileName = objWaferDesc.SetupName Then
                        Exit Sub
                    End If
                    strTempDbFile = CDGLoad.FileName
                    CDGLoad = Nothing
                    ' A fresh clsWaferDesc is bound to the copied template, so no block data from
                    ' the previous setup is kept. Storing the tester parameters records the new
                    ' file as the current setup.
                    objWaferDesc = Nothing
                    objWaferDesc = New clsWaferDesc
                    FileCopy(AppDataPath & "\WFSetups.mdt", strTempDbFile)
                    objWaferDesc.SetDBase(strTempDbFile)
                    objTester.WaferSetupFile = strTempDbFile
                    Call objTester.StoreParameters()
                    Call objWaferDesc.RestoreParameters()
                Case 1 'User want to open a new wafer setup file
                    Call OpenWaferSetup()
            End Select
            gfrmMain.Text = "EG Wafer Prober: " & System.IO.Path.GetFileName(objTester.WaferSetupFile)
        Catch ex As Exception
            Call ExceptionHandler("mnuOpenSetup_Click", ex, ErrModId)
        End Try
    End Sub

    Sub mnuProbeCardAlign_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuProbeCardAlign.Click
        Try
            Call GShowForm(gfrmPCAlign, GetType(frmProbeCardAlign))
        Catch ex As Exception
            Call ExceptionHandler("mnuProbeCardAlign_Click", ex, ErrModId)
        End Try
    End Sub

    Sub mnuProbeTipClean_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuProbeTipClean.Click
        Try
            Call GShowForm(gfrmProbeTipClean, GetType(frmProbeTipClean))
        Catch ex As Exception
            Call ExceptionHandler("mnuTesterOptions_Click", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Item 0 saves the description to its open database and reloads it. Item 1 saves, copies the
    ''' database to a new file, and switches the tester and the description to that copy.
    ''' </summary>
    Sub mnuSaveSetup_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _mnuSaveSetup_0.Click, _mnuSaveSetup_1.Click
        Dim d As Short
        d = Array.IndexOf(mnuSaveSetup, eventSender)
        Dim SaveCursor As System.Windows.Forms.Cursor = Me.Cursor

        Try
            ' The wait cursor is restored in Finally, which also runs on the Exit Sub taken when
            ' the Save As dialog is cancelled.
            Me.Cursor = Cursors.WaitCursor
            Select Case d
                Case 0  ' "Save" 
                    objWaferDesc.StoreParameters()
                    objWaferDesc.RestoreParameters()
                Case 1  ' "Save As" 
                    Dim CDGSave As New SaveFileDialog()
                    CDGSave.RestoreDirectory = False
                    CDGSave.RestoreDirectory = False
                    CDGSave.Title = "Save As"
                    CDGSave.Filter = "Wafer Type Files (*.mdb)|*.mdb"
                    CDGSave.ShowDialog()
                    If Len(CDGSave.FileName) = 0 Or CDGSave.FileName = objWaferDesc.SetupName Then
                        Exit Sub
                    End If
                    objWaferDesc.StoreParameters()
                    ' The database is closed before FileCopy and reopened on the copy through
                    ' SetDBase. The copy then carries the values just stored.
                    objWaferDesc.CloseDbase()
                    FileCopy(objWaferDesc.SetupName, CDGSave.FileName)
                    objTester.WaferSetupFile = CDGSave.FileName
                    objWaferDesc.SetDBase(CDGSave.FileName)
                    Call objWaferDesc.RestoreParameters()
                    CDGSave = Nothing
                    objWaferDesc.StoreParameters()
                    objWaferDesc.RestoreParameters()
            End Select
        Catch ex As Exception
            Call ExceptionHandler("mnuSaveSetup_Click", ex, ErrModId)
        Finally
            Me.Cursor = SaveCursor
        End Try
    End Sub

    ''' <summary>
    ''' Queries the prober with "?R0". When the reply, after ParseNext, starts with "1", it sets the
    ''' fiducial and shows the wafer centre; otherwise it asks the user to load a wafer.
    ''' </summary>
    Sub mnuSetFeducial_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSetFeducial.Click
        Dim s As String

        ' Pending service requests are handled before the query, so the IBRead that follows reads
        ' the reply to "?R0".
        objProber.HandleUnproccessedSRQs()
        IBWrite("?R0")
        s = IBRead()
        ParseNext(s, "W")
        If VB.Left(s, 1) = "1" Then
            objProber.setFeducial()
            If SBar IsNot Nothing Then SBar.Panels(0).Text = "Wafer Center = (" & objProber.CurWaferCenterX & " , " & objProber.CurWaferCenterY & ")"
        Else
            SBar.Panels(0).Text = "Load a wafer first"
        End If
    End Sub

    Sub mnuSetup_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSetup.Click
        Try
            GShowForm(gFrmWaferSetup, GetType(frmWaferSetup))
        Catch ex As Exception
            Call ExceptionHandler("mnuSetup_Click", ex, ErrModId)
        End Try
    End Sub

    Sub mnuTesterOptions_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTesterOptions.Click
        Try
            GShowForm(gfrmTesterOpt, GetType(frmTesterOptions))
        Catch ex As Exception
            Call ExceptionHandler("mnuTesterOptions_Click", ex, ErrModId)
        End Try
    End Sub

    Sub mnuUnloadWafer_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuUnloadWafer.Click
        objProber.UnloadWafer(SBar.Panels(0))
    End Sub

    ''' <summary>
    ''' One-shot timer: it disables itself and, unless the test was aborted, sets Start to restart
    ''' the Quasi test. GStartNextBlock is cleared in every case.
    ''' </summary>
    Private Sub tmrRestartTest_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrRestartTest.Tick
        If BlnLogErrors Then LogErrors("Driver:tmrRestartTest_Tick >>>>>")
        tmrRestartTest.Enabled = False
        If QST.QuasiParameters.AbortTest Then
        Else
            ' When the next block is being started, existing test outcomes are kept. Otherwise
            ' every die's outcome is reset before the restart.
            If GStartNextBlock Then
                ' We settle content with the Autostep post test commands issued after the timer started by the autosteps. All the
                ' bincheck, set feducial, etc. Then turn
                QST.QuasiParameters.Start = True
            Else
                ' We clean up the test outcomes for all the dies being tested again.
                objWaferDesc.ResetTestoutcomes()
                QST.QuasiParameters.Start = True
            End If
        End If
        GStartNextBlock = False
        If BlnLogErrors Then LogErrors("Driver:tmrRestartTest_Tick <<<<<")
    End Sub

    ''' <summary>
    ''' Val turns non-numeric text into 0, so no exception is possible here.
    ''' </summary>
    Private Sub txtArcRadius_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtArcRadius.Leave
        objProber.BrokenBarRadius = Val(txtArcRadius.Text)
    End Sub

    ''' <summary>
    ''' Enter commits the value through the Leave handler without moving the focus. The other pitch
    ''' and point boxes use the same pattern.
    ''' </summary>
    Private Sub txtSetPtX1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtSetPtX1.KeyUp
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Return Then
            txtSetPtX1_Leave(txtSetPtX1, New System.EventArgs())
        End If
    End Sub

    Private Sub txtSetPtX1_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSetPtX1.Leave
        Try
            ' Integer.Parse throws on empty or non-numeric text. ExceptionHandler reports the
            ' error and BarSetPt1X keeps its old value. The Y box uses Val, which stores 0
            ' instead.
            objProber.BarSetPt1X = Integer.Parse(txtSetPtX1.Text)
        Catch ex As Exception
            Call ExceptionHandler("txtSetPtX1_LostFocus", ex, ErrModId)
        End Try
    End Sub

    Private Sub txtSetPtY1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtSetPtY1.KeyUp
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Return Then
            txtSetPtY1_Leave(txtSetPtY1, New System.EventArgs())
        End If
    End Sub

    Private Sub txtSetPtY1_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSetPtY1.Leave
        Try
            objProber.BarSetPt1Y = Val(txtSetPtY1.Text)
        Catch ex As Exception
            Call ExceptionHandler("txtSetPtY1_LostFocus", ex, ErrModId)
        End Try
    End Sub

    Private Sub txtSlidersNumber_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSlidersNumber.Leave
        Try
            ' Short.Parse throws on non-numeric text or values beyond the Short range, leaving
            ' BrokenBarNumSliders unchanged. This box commits only on Leave.
            objProber.BrokenBarNumSliders = Short.Parse(txtSlidersNumber.Text)
        Catch ex As Exception
            Call ExceptionHandler("txtSlidersNumber_LostFocus", ex, ErrModId)
        End Try
    End Sub

    Private Sub txtXSliderBarPitch_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtXSliderBarPitch.KeyUp
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Return Then
            txtXSliderBarPitch_Leave(txtXSliderBarPitch, New System.EventArgs())
        End If
    End Sub

    Private Sub txtXSliderBarPitch_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtXSliderBarPitch.Leave
        Try
            objProber.BrokenBarXPitch = Val(txtXSliderBarPitch.Text)
        Catch ex As Exception
            Call ExceptionHandler("txtXSliderBarPitch_LostFocus", ex, ErrModId)
        End Try
    End Sub

    Private Sub txtYSliderBarPitch_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtYSliderBarPitch.KeyUp
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Return Then
            txtYSliderBarPitch_Leave(txtYSliderBarPitch, New System.EventArgs())
        End If
    End Sub

    Private Sub txtYSliderBarPitch_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtYSliderBarPitch.Leave
        Try
            objProber.BrokenBarYPitch = Val(txtYSliderBarPitch.Text)
        Catch ex As Exception
            Call ExceptionHandler("txtYSliderBarPitch_LostFocus", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' The push pin controls both KeepVisible, read by ToggleForm and FormClosing, and TopMost.
    ''' </summary>
    Private Sub tbPushPin_ButtonClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tbPushPin.CheckedChanged
        Try
            KeepVisible = tbPushPin.Checked
            Me.TopMost = KeepVisible
        Catch ex As Exception
            Call ExceptionHandler("tbPushPin_ButtonClick", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the current die in the block's user numbering, selects the current block's combo
    ''' entry, and sets the home button caption.
    ''' </summary>
    Private Sub RefreshCurBlockRowCol()
        Dim xStr, yStr As String
        xStr = "" : yStr = ""
        Try
            ' If CurrentBlock is outside Blocks, the conversion is skipped and both boxes are
            ' cleared to "".
            If objProber.CurrentBlock < objWaferDesc.Blocks.Length Then
                objWaferDesc.GetUserFromRealSTR(xStr, yStr, objProber.CurDieVector, objWaferDesc.Blocks(objProber.CurrentBlock).BlockName)
            End If
            If Not (objWaferDesc.SNUtility Is Nothing) Then
                cmdZeroInBlock.Text = "Home"
            Else
                cmdZeroInBlock.Text = "0,0"
            End If
            Dim a As Short
            ' If the current block is not listed (disabled or a parent), the combo selection is
            ' left as it was.
            For a = 0 To cmbMoveToBlock.Items.Count - 1
                If CrossRefAr(a) = objProber.CurrentBlock Then
                    cmbMoveToBlock.SelectedIndex = a
                    Exit For
                End If
            Next a
            txtXSlInBlock.Text = xStr
            txtYSlInBlock.Text = yStr
        Catch ex As Exception
            Call ExceptionHandler("RefreshCurBlockRowCol", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the form if it is hidden, otherwise hides it unless it is pinned. ForceShow forces the
    ''' show branch. FormHidden is set True even when a pinned form stays visible, so the next call
    ''' takes the show branch.
    ''' </summary>
    Overloads Sub ToggleForm(Optional ByRef ForceShow As Boolean = False)
        Try
            If ForceShow Then FormHidden = True
            If FormHidden Then
                Me.Visible = True
                FormHidden = False
            Else
                If Not KeepVisible Then
                    Me.Hide()
                End If
                FormHidden = True
            End If
        Catch ex As Exception
            Call ExceptionHandler("frmOperator: ToggleForm", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Positions on die (realR, realC) of Block by one of three paths. During a multi-slider start,
    ''' it only sets head enabling, the tracked position and the current head, with no stage move.
    ''' During a one-slider start, it moves with the device disconnected and then sets the Quasi
    ''' part data. Outside a start, it moves only. RefreshCurBlockRowCol runs at the end unless no
    ''' sliders are selected.
    ''' </summary>
    Sub GoToSlider(ByRef Block As Short, ByRef realR As Short, ByRef realC As Short, Optional ByRef MDirection As Short = 0)
        Try
            Dim DRowSign, DColSign As Short
            Dim SNumberPresent, DiffSign, SNumberToProbe As Short
            Dim UserX, UserY As Single
            Dim MoveBackwards, WrongSliderPositioned As Boolean
            If StartInProgress Then
                If gOneSliderMode = False Then
                    DRowSign = realR
                    DColSign = realC
                    'System settles down and waits for start
                    NeedToMove = True
                    ' DColSign (or DRowSign) is passed to EnableHeads. When the target die is
                    ' enabled, it is set back to the target column (or row), and CurrentHead is
                    ' then taken from it.
                    If objWaferDesc.ProductionOrder = eProdOrder.eByRow Then
                        ' Reorganize the head enablers if complete has been chosen.
                        If Not objProber.EnableHeads(Block, DRowSign, DColSign) Then
                            gUserMSGBox("There are no selected sliders in the current row!", , "EGWafer")
                            Exit Sub
                        End If
                        If objWaferDesc.Blocks(Block)(New Drawing.Point(realR, realC)) Then
                            DColSign = realC
                        End If
                        objProber.CurrentBlock = Block
                        ' By row, only the row of the tracked position is updated and NeedToMove
                        ' stays True. By column, only the column is updated and NeedToMove is
                        ' cleared.
                        objProber.CurDieVector = New Drawing.Point(realR, objProber.CurDieVector.Y)
                        QST.QuasiParameters.CurrentHead = DColSign
                    Else
                        ' Reorganize the head enablers if complete has been chosen.
                        If Not objProber.EnableHeads(Block, DColSign, DRowSign) Then
                            gUserMSGBox("There are no selected sliders in the current column!", , "EGWafer")
                            Exit Sub
                        End If
                        If objWaferDesc.Blocks(Block)(New Drawing.Point(realR, realC)) Then
                            DRowSign = realR
                        End If
                        objProber.CurrentBlock = Block
                        objProber.CurDieVector = New Drawing.Point(objProber.CurDieVector.X, realC)
                        QST.QuasiParameters.CurrentHead = DRowSign
                        NeedToMove = False
                    End If
                Else
                    ' Works out which slider of the step group is probed and whether the move must
                    ' approach backwards. Example by column: StepNSliders 2, RowPitch positive,
                    ' realR 5 from current row 4: SNumberPresent 5, DiffSign 1, SNumberToProbe 1.
                    ' An odd slider stepping forward sets MoveBackwards when the column is
                    ' unchanged.
                    If objTester.PrbBothChannels Then
                        If objWaferDesc.ProductionOrder = eProdOrder.eByRow Then
                            ' By row, the slider number is the negated column, and DiffSign
                            ' compares it against the current column.
                            SNumberPresent = -realC                             ' Minus, probing is in the other direction.
                            DiffSign = Math.Sign(SNumberPresent - objProber.CurDieVector.Y)
                            If objWaferDesc.Blocks(Block).About.ColPitch > 0.0# Then
                                SNumberToProbe = SNumberPresent Mod objTester.StepNSliders
                            Else
                                SNumberToProbe = (SNumberPresent + 1) Mod objTester.StepNSliders
                            End If
                            ' A change in the other coordinate marks the slider as wrongly
                            ' positioned, which blocks the backwards approach.
                            If objProber.CurDieVector.X <> realR Then WrongSliderPositioned = True
                        Else
                            SNumberPresent = realR                             ' Plus, it is itertive
                            DiffSign = Math.Sign(SNumberPresent - objProber.CurDieVector.X)
                            If objWaferDesc.Blocks(Block).About.RowPitch > 0.0# Then
                                SNumberToProbe = SNumberPresent Mod objTester.StepNSliders
                            Else
                                SNumberToProbe = (SNumberPresent + 1) Mod objTester.StepNSliders
                            End If
                            If objProber.CurDieVector.Y <> realC Then WrongSliderPositioned = True
                        End If

                        If objTester.StepNSliders <> 1 Then     ' Only if more than one slider, we have to change slider. Otherwise we don't have to
                            If (SNumberPresent Mod 2 <> 0 And DiffSign = 1) Or (SNumberPresent Mod 2 = 0 And DiffSign = -1) Then
                                If Not WrongSliderPositioned Then MoveBackwards = True
                            End If
                        End If
                    Else
                        SNumberToProbe = objTester.ChToProbe
                    End If
                    ' The device is disconnected while the stage moves and reconnected after
                    ' PartReference, the head serial number and the designators are updated.
                    QST.QuasiParameters.ConnectDevice(0)
                    objProber.CurrentBlock = Block
                    objProber.MoveToSliderXYinBlockDualChan(New System.Drawing.Point(realR, realC), MoveBackwards)
                    Dim UserPos As New Drawing.PointF(UserX, UserY)
                    objProber.GetXYPositionInBlock(UserPos)
                    UserX = UserPos.X : UserY = UserPos.Y
                    ' The part reference of the probed channel records the user X/Y of the new
                    ' position as "X=...;Y=...;".
                    QST.QuasiParameters.PartReference(QST.OptionsParameters.hdSelect(SNumberToProbe, 5)) = "X=" & CStr(UserX) & ";Y=" & CStr(UserY) & ";"
                    QST.OptionsParameters.hdSelect(0, 2) = objWaferDesc.GetHeadSN(New Drawing.Point(realR, realC), Block)
                    QST.DesignatorsParameters.RedimDesignators()
                    QST.DesignatorsParameters.HdSerNumber(0, 1) = objProber.waferPartID
                    QST.QuasiParameters.CurrentHead = SNumberToProbe
                    QST.QuasiParameters.ConnectDevice(1)
                End If
            Else
                ' At some time device connection has to be changed also off test based on the previous data collected.
                If objTester.UseProbeCardLayout Then
                    If objWaferDesc.ProductionOrder = eProdOrder.eByRow Then
                        SNumberPresent = -realC
                        DiffSign = Math.Sign(SNumberPresent - objProber.CurDieVector.Y)
                        If objWaferDesc.Blocks(Block).About.ColPitch > 0.0# Then
                            SNumberToProbe = SNumberPresent Mod objProbeCardNumberOfChannels
                        Else
                            SNumberToProbe = (SNumberPresent + 1) Mod objProbeCardNumberOfChannels
                        End If
                        If objProber.CurDieVector.X <> realR Then WrongSliderPositioned = True
                    Else
                        SNumberPresent = realR
                        DiffSign = Math.Sign(SNumberPresent - objProber.CurDieVector.X)
                        If objWaferDesc.Blocks(Block).About.RowPitch > 0.0# Then
                            SNumberToProbe = SNumberPresent Mod 2
                        Else
                            SNumberToProbe = (SNumberPresent + 1) Mod 2
                        End If
                        If objProber.CurDieVector.Y <> realC Then WrongSliderPositioned = True
                    End If

                    If (SNumberPresent Mod 2 <> 0 And DiffSign = 1) Or (SNumberPresent Mod 2 = 0 And DiffSign = -1) Then
                        If Not WrongSliderPositioned Then MoveBackwards = True
                    End If
                ElseIf objTester.PrbBothChannels Then
                    If objWaferDesc.ProductionOrder = eProdOrder.eByRow Then
                        SNumberPresent = -realC                             ' Minus, probing is in the other direction.
                        DiffSign = Math.Sign(SNumberPresent - objProber.CurDieVector.Y)
                        If objWaferDesc.Blocks(Block).About.ColPitch > 0.0# Then
                            SNumberToProbe = SNumberPresent Mod objTester.StepNSliders
                        Else
                            SNumberToProbe = (SNumberPresent + 1) Mod objTester.StepNSliders
                        End If
                        If objProber.CurDieVector.X <> realR Then WrongSliderPositioned = True
                    Else
                        SNumberPresent = realR                             ' Plus, it is itertive
                        DiffSign = Math.Sign(SNumberPresent - objProber.CurDieVector.X)
                        If objWaferDesc.Blocks(Block).About.RowPitch > 0.0# Then
                            SNumberToProbe = SNumberPresent Mod objTester.StepNSliders
                        Else
                            SNumberToProbe = (SNumberPresent + 1) Mod objTester.StepNSliders
                        End If
                        If objProber.CurDieVector.Y <> realC Then WrongSliderPositioned = True
                    End If

                    If objTester.StepNSliders <> 1 Then     ' Only if more than one slider, we have to change slider. Otherwise we don't have to
                        If (SNumberPresent Mod 2 <> 0 And DiffSign = 1) Or (SNumberPresent Mod 2 = 0 And DiffSign = -1) Then
                            If Not WrongSliderPositioned Then MoveBackwards = True
                        End If
                    End If
                Else
                    ' Neither layout nor dual-channel probing applies, so the fixed channel
                    ' ChToProbe is used and no backwards move is requested.
                    SNumberToProbe = objTester.ChToProbe
                End If
                objProber.CurrentBlock = Block
                objProber.MoveToSliderXYinBlockDualChan(New System.Drawing.Point(realR, realC), MoveBackwards)
            End If
            Call RefreshCurBlockRowCol()
        Catch ex As Exception
            Call ExceptionHandler("GoToSlider", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Opens a wafer setup database: the file given, or one chosen in a dialog, whose path is
    ''' written back through ByRef sFile. Returns False on cancel or on any exception.
    ''' </summary>
    Function OpenWaferSetup(Optional ByRef sFile As String = "") As Boolean
        Try
            If sFile = "" Then
                Dim CDGLoad As New OpenFileDialog()
                CDGLoad.RestoreDirectory = False
                CDGLoad.RestoreDirectory = False
                CDGLoad.Title = "Open"
                CDGLoad.Filter = "Wafer Type Files (*.mdb)|*.mdb"
                CDGLoad.ShowDialog()
                If Len(CDGLoad.FileName) = 0 Then
                    Return False
                Else
                    sFile = CDGLoad.FileName
                    CDGLoad = Nothing
                End If
            End If
            ' The order matters: the description is bound to the file and reloaded, and then the
            ' tester parameters are stored so the new file is remembered as the current setup.
            objWaferDesc.SetDBase(sFile)
            objTester.WaferSetupFile = sFile
            Call objWaferDesc.RestoreParameters()
            Call objTester.StoreParameters()
            Return True
        Catch ex As Exception
            Call ExceptionHandler("OpenWaferSetup", ex, ErrModId)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Clicking or double-clicking the tray icon brings back a form hidden by FormClosing.
    ''' </summary>
    Private Sub NID_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NID.Click
        Me.Show()
    End Sub

    Private Sub NID_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NID.MouseDoubleClick
        Me.Show()
    End Sub

    Private Sub CmdSetTemp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSetTemp.Click
        Try
            ' The raw text is passed to the prober, which reports its status in StatusBarPanel1.
            objProber.SetWaferTemp(TxtSetTemp.Text, StatusBarPanel1)
        Catch ex As Exception
            Call ExceptionHandler("CmdSetTemp_Click", ex, ErrModId)
        End Try
    End Sub

    Private Sub CmdReadTemp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdReadTemp.Click
        Try
            ' The Double reading is shown as text. "####" and a status message are used when the
            ' converted reading is empty.
            Dim Temperature As String = objProber.GetWaferTemp.ToString
            If Temperature <> "" Then
                TxtReadTemp.Text = Temperature
            Else
                TxtReadTemp.Text = "####"
                StatusBarPanel1.Text = "Temperature Control Not Enabled"
            End If
        Catch ex As Exception
            Call ExceptionHandler("CmdSetTemp_Click", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' The tooltip repeats the full name of the selected block. Index -1, for example after
    ''' SubFilterBlocks clears the items, is skipped.
    ''' </summary>
    Private Sub cmbMoveToBlock_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMoveToBlock.SelectedIndexChanged
        If cmbMoveToBlock.SelectedIndex <> -1 Then
            ToolTip1.SetToolTip(cmbMoveToBlock, CStr(cmbMoveToBlock.Items(cmbMoveToBlock.SelectedIndex)))
        End If
    End Sub

End Class

' Main window of a wafer-prober control program: its handlers turn button, menu, checkbox and
' textbox events into calls on the shared objProber, objWaferDesc, objTester and QST objects, and
' report results or refusals in the status panel _sbar_Panel1. Row and column stepping and the
' go-to-slider button funnel through GoToSlider, which picks a head and calls the prober's move
' methods; RefreshCurBlockRowCol then writes the new block and position back into the controls.
' CrossRefAr, rebuilt by SubFilterBlocks on every activation, maps entries of cmbMoveToBlock to
' indices in objWaferDesc.Blocks, so every handler that reads the combo depends on that rebuild
' having run. Closing is turned into hiding unless AllowClose is set, and the window position is
' saved through objTester on close.
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Prefix passed to ExceptionHandler together with each handler's own label, so reported errors
    ''' carry the form name.
    ''' </summary>
    Private Const ErrModId As String = "frmMain: "
    ''' <summary>
    ''' Mirrors the push-pin button: while True the form is TopMost and ToggleForm will not hide it.
    ''' A user-initiated close resets it to False.
    ''' </summary>
    Public KeepVisible As Boolean
    ''' <summary>
    ''' Tracks whether ToggleForm last hid the form; ToggleForm reads it to decide between showing
    ''' and hiding and flips it each call.
    ''' </summary>
    Public FormHidden As Boolean
    ''' <summary>
    ''' When False, FormClosing cancels the close and hides the form instead, so the form object
    ''' survives.
    ''' </summary>
    Public AllowClose As Boolean
    ''' <summary>
    ''' Maps a position in cmbMoveToBlock to an index in objWaferDesc.Blocks. It is sized to
    ''' Blocks.Length, so entries past the item count stay 0. Example: four blocks where block 1 has
    ''' children gives items for blocks 0, 2 and 3 and CrossRefAr = {0, 2, 3, 0}.
    ''' </summary>
    Private CrossRefAr() As Int16
    ''' <summary>
    ''' Re-entry guard for tmrRestartTest_Tick; set for the duration of one tick.
    ''' </summary>
    Private TimerCurrentlyRunning As Boolean = False

    ''' <summary>
    ''' Configures the head table for one-slider mode. When checked with both channels probed, two
    ''' heads are set up, entries 0 and 1 selected (column 1) with column 5 set to 0 and 1; with one
    ''' channel a single head uses ChToProbe. When unchecked, the head count comes from the
    ''' broken-bar slider count or the wafer's maximum heads per row or column.
    ''' </summary>
    Private Sub chk1SliderMode_checkedchanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chk1SliderMode.CheckedChanged
        Try

            ' gOneSliderMode is global and is read again by GoToSlider to choose its movement
            ' path.
            gOneSliderMode = chk1SliderMode.Checked
            If gOneSliderMode Then
                If objTester.PrbBothChannels Then
                    QST.SystemParameters.NumberOfHeads = 2
                    QST.OptionsParameters.hdSelect.value(0, 1) = True
                    QST.OptionsParameters.hdSelect.value(0, 5) = 0
                    QST.OptionsParameters.hdSelect.value(1, 1) = True
                    QST.OptionsParameters.hdSelect.value(1, 5) = 1
                    QST.QuasiParameters.CurrentHead = 0
                Else
                    QST.OptionsParameters.hdSelect.value(0, 1) = True
                    QST.OptionsParameters.hdSelect.value(0, 5) = objTester.ChToProbe
                    QST.QuasiParameters.CurrentHead = 0
                    QST.SystemParameters.NumberOfHeads = 1
                End If
            Else
                If objProber.BrokenBar Then
                    QST.SystemParameters.NumberOfHeads = objProber.BrokenBarNumSliders
                Else
                    ' Column-then-row production order sizes the head count by heads per row; any
                    ' other order uses heads per column.
                    If objWaferDesc.ProductionOrder = clsWaferDesc.ProdOrder.ColThenRow Then
                        QST.SystemParameters.NumberOfHeads = objWaferDesc.MaxNumberofHeadsperRow
                    Else
                        QST.SystemParameters.NumberOfHeads = objWaferDesc.MaxNumberofHeadsperCol
                    End If
                End If
            End If
            ' EnableHeads(-1, -1, -1) runs after every branch, so the prober's enabled heads are
            ' refreshed whenever the head count may have changed.
            objProber.EnableHeads(-1, -1, -1)
        Catch ex As Exception
            ExceptionHandler("chk1SliderMode_Click", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Exactly one of the two frames is visible: broken-bar settings replace the normal
    ''' wafer-movement controls while broken-bar mode is on.
    ''' </summary>
    Private Sub chkBrokenBar_checkedchanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkBrokenBar.CheckedChanged
        Try
            objProber.BrokenBar = chkBrokenBar.Checked
            If objProber.BrokenBar Then
                fmeBrokenBar.Visible = True
                fmeWaferMovement.Visible = False
            Else
                fmeBrokenBar.Visible = False
                fmeWaferMovement.Visible = True
            End If
        Catch ex As Exception
            ExceptionHandler("chkBrokenBar_Click", ex, ErrModId)
        End Try
    End Sub

    Private Sub chkStepUsingMap_checkedchanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkStepUsingMap.CheckedChanged
        Try
            ' The next-row and next-column handlers read this flag to decide whether to skip
            ' disabled dies.
            objProber.DontGoToDisabledDies = chkStepUsingMap.Checked
        Catch ex As Exception
            ExceptionHandler("chkStepUsingMap_Click", ex, ErrModId)
        End Try
    End Sub

    Private Sub cmbDiesRange_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbDiesRange.SelectedIndexChanged
        Try
            ' The combo's SelectedIndex is stored directly as TestAllBlocks, and Load and
            ' Activated write the value back as an index, so the item order in cmbDiesRange is the
            ' value mapping.
            objProber.TestAllBlocks = cmbDiesRange.SelectedIndex
        Catch ex As Exception
            ExceptionHandler("cmbDiesRange_Click", ex, ErrModId)
        End Try
    End Sub

    Private Sub cmdBlockMap_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBlockMap.Click
        Try
            ' The map form is shown first, then its block list is given the Blocks index from
            ' CrossRefAr, not the combo text. With nothing selected the index is -1, the array
            ' lookup throws, and the Catch reports it.
            GShowForm(Of frmWaferSliderMap)(gFrmWaferSM)
            gFrmWaferSM.cmbBlockList.SelectedItem = CrossRefAr(cmbMoveToBlock.SelectedIndex)
        Catch ex As Exception
            ExceptionHandler("cmdBlockMap_Click", ex, ErrModId)
        End Try
    End Sub

    Private Sub cmdGoToSlider_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGoToSlider.Click
        Dim RealX As Int16, RealY As Int16, ErrString As String = ""
        ' Holding Shift while clicking sets NoTouchDown, which GoToSlider turns into
        ' ProbeAfterMove = False for this one move only.
        Dim NoTouchDown As Boolean = ModifierKeys.HasFlag(Keys.Shift)
        Try
            ' The event log is cleared first so that a saved log holds only this move.
            LogMyEvents.Clear()
            If objProber.Probing And objProber.RefDieAcquired Then
                With objWaferDesc
                    ' Text box values go through Val, so non-numeric text reads as 0. The user
                    ' coordinates are converted to real row and column for the selected block's
                    ' name.
                    .GetRealFromUserSTR(Val(txtXSlInBlock.Text), Val(txtYSlInBlock.Text), RealX, RealY, objWaferDesc.Blocks(CrossRefAr(cmbMoveToBlock.SelectedIndex)).BlockName)
                End With
                ' The point carries row in X and column in Y, the convention GoToSlider and the
                ' step handlers use.
                GoToSlider(CrossRefAr(cmbMoveToBlock.SelectedIndex), New System.Drawing.Point(RealX, RealY), NoTouchDown)
            Else
                ' Both conditions append to the message, so failing both gives "Cannot Move: Not
                ' In Probing Mode:  Ref Die Location Not Acquired".
                If Not objProber.Probing Then ErrString = "Not In Probing Mode:  "
                If Not objProber.RefDieAcquired Then ErrString &= "Ref Die Location Not Acquired"
                _sbar_Panel1.Text = "Cannot Move: " & ErrString
            End If
            ' The log file is written only when BlnLogErrors is set, and only after a move attempt
            ' that did not throw.
            If BlnLogErrors Then SaveFile(LogMyEvents)
        Catch ex As Exception
            ExceptionHandler("cmdGoToSlider_Click", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Two buttons share this handler; button 0 steps toward lower column numbers when ColPitch is
    ''' positive and higher ones otherwise, and button 1 reverses that. Example: ColPitch 2, current
    ''' column 3, button 0 gives Dircn -1 and target 2; if skipping disabled dies and (row, 2) is
    ''' disabled, it tries 1, then 0, and gives up below 0.
    ''' </summary>
    Private Sub cmdNextCol_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _cmdNextCol_0.Click, _cmdNextCol_1.Click
        ' The index in the cmdNextCol control array built in frmMain_Load gives 0 or 1; a sender
        ' not in the array gives -1, which is handled like 0.
        Dim RowCol As Int16 = Array.IndexOf(cmdNextCol, eventSender)
        Dim Dircn As Int16, Colm As Int16, ErrString As String = ""
        Dim NoTouchDown As Boolean = ModifierKeys.HasFlag(Keys.Shift)
        Try
            With objProber
                If (.Probing And .RefDieAcquired) Then
                    ' The step direction follows the sign of the block's column pitch, so which
                    ' way a button moves in column numbers depends on the block description.
                    If objWaferDesc.Blocks(.CurrentBlock).About.ColPitch > 0 Then
                        Dircn = -1
                    Else
                        Dircn = 1
                    End If
                    If RowCol = 1 Then Dircn = -Dircn
                    Colm = .CurDieVector.Y + Dircn
                    ' Stepping off either edge of the block exits without a status message.
                    If Colm >= objWaferDesc.Blocks(.CurrentBlock).About.Columns Then Exit Sub
                    If Colm < 0 Then Exit Sub
                    ' Without map stepping the first candidate is accepted at once; with it, the
                    ' loop walks until an enabled die or an edge.
                    Do
                        If (Not .DontGoToDisabledDies Or objWaferDesc.Blocks(.CurrentBlock).IsDieEnabled(New System.Drawing.Point(.CurDieVector.X, Colm))) Then
                            Exit Do
                        End If
                        Colm = Colm + Dircn
                    Loop While (Colm < objWaferDesc.Blocks(.CurrentBlock).About.Columns And Colm >= 0)
                    ' If every remaining die in that direction is disabled, Colm ends outside the
                    ' block and no move happens, silently.
                    If Colm < objWaferDesc.Blocks(.CurrentBlock).About.Columns And Colm >= 0 Then
                        GoToSlider(.CurrentBlock, New System.Drawing.Point(.CurDieVector.X, Colm), NoTouchDown)
                    End If
                Else
                    If Not .Probing Then ErrString = "Not In Probing Mode:  "
                    If Not .RefDieAcquired Then ErrString &= "Ref Die Location Not Acquired"
                    _sbar_Panel1.Text = "Cannot Move: " & ErrString
                End If
            End With
        Catch ex As Exception
            ExceptionHandler("cmdNextCol", ex, ErrModId)
        End Try

    End Sub

    ''' <summary>
    ''' Row counterpart of cmdNextCol_Click: steps CurDieVector.X using RowPitch and Rows, with the
    ''' same direction rule, edge exits and disabled-die skipping.
    ''' </summary>
    Private Sub cmdNextRow_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _cmdNextRow_0.Click, _cmdNextRow_1.Click
        Dim RowCol As Int16 = Array.IndexOf(cmdNextRow, eventSender)
        Dim ErrString As String = ""
        Dim Row As Int16, Dircn As Int16
        Dim NoTouchDown As Boolean = ModifierKeys.HasFlag(Keys.Shift)
        Try
            With objProber
                ' Both probing mode and an acquired reference die are needed before any row step.
                If (.Probing And .RefDieAcquired) Then
                    If objWaferDesc.Blocks(.CurrentBlock).About.RowPitch > 0 Then
                        Dircn = -1
                    Else
                        Dircn = 1
                    End If
                    If RowCol = 1 Then Dircn = -Dircn
                    ' The target row is tried first; an edge exit here also gives no status
                    ' message.
                    Row = .CurDieVector.X + Dircn
                    If Row >= objWaferDesc.Blocks(.CurrentBlock).About.Rows Then Exit Sub
                    If Row < 0 Then Exit Sub
                    Do
                        If (Not .DontGoToDisabledDies Or objWaferDesc.Blocks(.CurrentBlock).IsDieEnabled(New System.Drawing.Point(Row, .CurDieVector.Y))) Then
                            Exit Do
                        End If
                        Row = Row + Dircn
                    Loop While (Row < objWaferDesc.Blocks(.CurrentBlock).About.Rows And Row >= 0)
                    ' A row outside the block after the loop means no enabled die was found and
                    ' nothing moves.
                    If Row < objWaferDesc.Blocks(.CurrentBlock).About.Rows And Row >= 0 Then
                        GoToSlider(.CurrentBlock, New System.Drawing.Point(Row, .CurDieVector.Y), NoTouchDown)
                    End If
                Else
                    If Not .Probing Then ErrString = "Not In Probing Mode:  "
                    If Not .RefDieAcquired Then ErrString &= "The Reference Die Location Was Not Acquired"
                    _sbar_Panel1.Text = "Cannot Move: " & ErrString
                End If
            End With
        Catch ex As Exception
            ExceptionHandler("cmdNextRow", ex, ErrModId)
        End Try

    End Sub

    ''' <summary>
    ''' Asks for confirmation when the chuck temperature is above 50 and then touches down.
    ''' TempChuckW is assigned only in simulation (85); otherwise it stays 0 and the prompt is
    ''' skipped. A No answer cancels the probe.
    ''' </summary>
    Private Sub CmdProbe_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdProbe.Click
        Dim TempChuckW As Double, s As String, iTmp As MsgBoxStyle, iTmp2 As String

        Try
            If simulation Then
                TempChuckW = 85
            End If
            If TempChuckW > 50 Then
                If Not SuppressAlignAtTempMsg Then
                    ' The temperature is formatted with three decimals, so 85 shows as "85.000".
                    s = "Did you align probecard at temperature " & TempChuckW.ToString("F3") & Chr(186) & "C"
                    iTmp = MsgBoxStyle.YesNo
                    iTmp2 = "Temperature Control"
                    If gUserMSGBox(s, iTmp, iTmp2) = MsgBoxResult.No Then Exit Sub
                Else
                    iTmp2 = "Wafer temperature is " & TempChuckW.ToString("F3") & Chr(186) & "C"
                    iTmp = MsgBoxStyle.OkOnly
                    s = "TELWafer"
                    gUserMSGBox(iTmp2, iTmp, s)
                End If
            End If
            ' Probing is set only when Probe reports success.
            If objProber.Probe(True) Then
                objProber.Probing = True
            End If

        Catch ex As Exception
            ExceptionHandler("cmdProbe_Click", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' An empty string from GetWaferTempAsString is treated as temperature control being off: the
    ''' box shows "####" and the status panel explains.
    ''' </summary>
    Private Sub CmdReadTemp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdReadTemp.Click
        Dim lDblTemp As String
        Try
            lDblTemp = objProber.GetWaferTempAsString()
            If lDblTemp <> "" Then
                TxtReadTemp.Text = lDblTemp
            Else
                TxtReadTemp.Text = "####"
                _sbar_Panel1.Text = "Temperature Control Not Enabled"
            End If
        Catch ex As Exception
            ExceptionHandler("CmdSetTemp_Click", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Needs only probing mode, not an acquired reference die. After moving to the reference die
    ''' with a zero offset, the prober's current block and die are set from the wafer description's
    ''' reference values; RefreshCurBlockRowCol reads those, so it must follow the assignments, and
    ''' setFeducial then runs at that spot.
    ''' </summary>
    Private Sub cmdRefBlock_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRefBlock.Click
        Dim ls As String = ""
        Try
            If objProber.Probing Then
                objProber.MoveToReferenceDie(False, New PointF(0, 0))
                objProber.CurrentBlock = objWaferDesc.BlockRef
                objProber.CurDieVector = New Point(objWaferDesc.XRef, objWaferDesc.YRef)
                RefreshCurBlockRowCol()
                objProber.setFeducial()
                _sbar_Panel1.Text = "Moved to Reference Die"
            Else
                ' Inside this branch Probing is already False, so the message is always the
                ' not-probing text.
                If Not objProber.Probing Then ls = "Not In Probing Mode:  "
                _sbar_Panel1.Text = "Cannot Move: " & ls
            End If
        Catch ex As Exception
            ExceptionHandler("cmdRefBlock_Click", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Point 1 for broken-bar mode; the text boxes show whatever SetBBModeXY leaves in lnX and lnY,
    ''' both starting at 0, and only when it returns True.
    ''' </summary>
    Private Sub cmdSetPt1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetPt1.Click
        Dim lnX As Int32, lnY As Int32
        Try
            If objProber.SetBBModeXY(lnX, lnY, 0) Then
                With Me
                    .txtSetPtX1.Text = lnX
                    .txtSetPtY1.Text = lnY
                End With
            End If
        Catch ex As Exception
            ExceptionHandler("cmdSetPt1_Click", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Point 2 for broken-bar mode; on success the displays show the prober's broken-bar pitches
    ''' rather than the coordinates.
    ''' </summary>
    Private Sub cmdSetPt2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetPt2.Click
        Dim lnX As Int32, lnY As Int32
        Try
            If objProber.SetBBModeXY(lnX, lnY, 1) Then
                txtXSliderBarPitch.Text = objProber.BrokenBarXPitch
                txtYSliderBarPitch.Text = objProber.BrokenBarYPitch
            End If
        Catch ex As Exception
            ExceptionHandler("cmdSetPt2_Click", ex, ErrModId)
        End Try
    End Sub

    Private Sub CmdSetTemp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdSetTemp.Click
        Try
            ' CDbl throws on non-numeric text, which the Catch reports; the status panel is passed
            ' so SetWaferTemp can report its own result.
            objProber.SetWaferTemp(CDbl(TxtSetTemp.Text), _sbar_Panel1)
        Catch ex As Exception
            ExceptionHandler("CmdSetTemp_Click", ex, ErrModId)
        End Try
    End Sub

    Private Sub CmdStart_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdStart.Click
        ' Pending SRQs are handled before the state query so stale ones do not affect it. This
        ' handler has no Try, so an exception from the prober calls propagates.
        objProber.HandleUnproccessedSRQs()
        If objProber.CheckIfProberInProbeState Then
            objProber.Probing = True
            ' The fiducial is captured only if no reference die has been acquired yet, so an
            ' earlier reference is kept.
            If Not objProber.RefDieAcquired Then objProber.setFeducial()
        Else
            objProber.Probing = False
            _sbar_Panel1.Text = "Cannot Put in Probe Mode: Try To Press Start on Prober Screen"

        End If
    End Sub

    Private Sub CmdStop_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdStop.Click
        ' On failure the prober's accumulated error text is shown in the status panel.
        If objProber.StopProber() Then
            _sbar_Panel1.Text = "Prober in Stop State"
        Else
            _sbar_Panel1.Text = objProber.ErrorStringList
        End If
    End Sub

    Private Sub CmdUnprobe_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUnprobe.Click
        Try
            ' Probe(False) is the same prober call CmdProbe makes with True; a True result leaves
            ' Probing set to True.
            If objProber.Probe(False) Then
                objProber.Probing = True
            End If
        Catch ex As Exception
            ExceptionHandler("cmdUnprobe_Click", ex, ErrModId)
        End Try
    End Sub

    Private Sub cmdVideo_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdVideo.CheckedChanged
        Try
            ' This checkbox and cmdVideoBrBar both drive objVideo.Screen, so the last one changed
            ' decides.
            objVideo.Screen = cmdVideo.Checked
        Catch ex As Exception
            ExceptionHandler("cmdVideo_Click", ex, ErrModId)
        End Try
    End Sub

    Private Sub cmdVideoBrBar_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdVideoBrBar.CheckedChanged
        Try
            objVideo.Screen = cmdVideoBrBar.Checked
        Catch ex As Exception
            ExceptionHandler("cmdVideoBrBar_Click", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Moves straight to die (0, 0) of the current block through the prober, without GoToSlider's
    ''' head selection or touchdown handling.
    ''' </summary>
    Private Sub cmdZeroInBlock_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdZeroInBlock.Click
        Dim ErrString As String = ""
        Try
            If objProber.Probing And objProber.RefDieAcquired Then
                objProber.MoveToSliderXYinBlock(New Point(0, 0))
                RefreshCurBlockRowCol()
            Else
                If Not objProber.Probing Then ErrString = "Not In Probing Mode:  "
                If Not objProber.RefDieAcquired Then ErrString &= "Ref Die Location Not Acquired"
                _sbar_Panel1.Text = "Cannot Move: " & ErrString
            End If
        Catch ex As Exception
            ExceptionHandler("cmdZeroInBlock_Click", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every activation, so blocks enabled or disabled in other windows show up in the
    ''' block combo. The title uses the last backslash-separated part of SetupName, e.g.
    ''' "a\b\W1.mdb" gives "W1.mdb"; a name without backslashes is used whole.
    ''' </summary>
    Private Sub frmMain_Activated(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        Try
            SubFilterBlocks()
            RefreshCurBlockRowCol()
            cmbDiesRange.SelectedIndex = objProber.TestAllBlocks
            Dim setupa() As String = Split(objWaferDesc.SetupName, "\")
            Me.Text = "TEL Wafer Prober: " & setupa(setupa.Length - 1)
        Catch ex As Exception
            ExceptionHandler("Activate", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Lists only blocks with no children that are enabled and rebuilds CrossRefAr to match. The
    ''' previously selected Blocks index is remembered and reselected if still listed; otherwise
    ''' newIndex stays 0 and the first item is selected. newSelection defaults to 0, so block 0 is
    ''' picked when nothing was selected and it is listed.
    ''' </summary>
    Private Sub SubFilterBlocks()
        Dim iCountR As Int16
        Dim newSelection As Int16
        With objWaferDesc
            If cmbMoveToBlock.SelectedIndex >= 0 Then
                ' This check is reached only when an item is selected, which requires an earlier
                ' call to have filled CrossRefAr; it guards against an index past the array's end.
                If UBound(CrossRefAr) >= cmbMoveToBlock.SelectedIndex Then
                    newSelection = CrossRefAr(cmbMoveToBlock.SelectedIndex)
                End If
            End If
            ' ReDim without Preserve resets every entry to 0 before the mapping is refilled.
            ReDim CrossRefAr(.Blocks.Length - 1)
            Dim newIndex As Int16 = 0
            Dim tmps As String
            cmbMoveToBlock.Items.Clear()
            For iCountR = 0 To .Blocks.Length - 1
                If .Blocks(iCountR).About.Children = 0 And .Blocks(iCountR).Enabled Then
                    tmps = .GetUsrBlockFromReal(.Blocks(iCountR).BlockName)
                    cmbMoveToBlock.Items.Add(tmps)
                    ' The item just added sits at Count - 1, so its slot in CrossRefAr records the
                    ' Blocks index it came from.
                    CrossRefAr(cmbMoveToBlock.Items.Count - 1) = iCountR
                    If iCountR = newSelection Then newIndex = cmbMoveToBlock.Items.Count - 1
                End If
            Next iCountR
            If newIndex >= 0 Then
                ' With an empty list no selection is made and SelectedIndex stays -1.
                If newIndex < cmbMoveToBlock.Items.Count Then cmbMoveToBlock.SelectedIndex = newIndex
            End If
        End With
    End Sub

    ''' <summary>
    ''' Restores the window position, builds the control arrays that the shared handlers search with
    ''' Array.IndexOf, and copies prober settings into the controls. Setting Checked or
    ''' SelectedIndex to a value different from the current one fires the matching handlers, which
    ''' write the value back and, for chk1SliderMode, rebuild the head table.
    ''' </summary>
    Private Sub frmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Try
            Left = objTester.frmMainLeft
            Top = objTester.frmMainTop

            ' These arrays must be filled before any click reaches cmdNextCol_Click or
            ' cmdNextRow_Click, which locate the sender in them.
            ReDim cmdNextCol(1)
            cmdNextCol(0) = _cmdNextCol_0
            cmdNextCol(1) = _cmdNextCol_1

            ReDim cmdNextRow(1)
            cmdNextRow(0) = _cmdNextRow_0
            cmdNextRow(1) = _cmdNextRow_1

            ReDim mnuLoadWafer(1)
            mnuLoadWafer(0) = _mnuLoadWafer_0
            mnuLoadWafer(1) = _mnuLoadWafer_1

            ReDim mnuOpenSetup(1)
            mnuOpenSetup(0) = _mnuOpenSetup_0
            mnuOpenSetup(1) = _mnuOpenSetup_1

            ReDim mnuSaveSetup(1)
            mnuSaveSetup(0) = _mnuSaveSetup_0
            mnuSaveSetup(1) = _mnuSaveSetup_1

            Dim setupa() As String = Split(objWaferDesc.SetupName, "\")
            ' frmMain_Activated, called at the end of Load, replaces this title with its own ": "
            ' form.
            Me.Text = "TEL Wafer Prober -- " & setupa(setupa.Length - 1)

            FormHidden = False

            txtSetPtX1.Text = objProber.BarSetPt1X
            txtSetPtY1.Text = objProber.BarSetPt1Y
            txtXSliderBarPitch.Text = objProber.BrokenBarXPitch
            txtYSliderBarPitch.Text = objProber.BrokenBarYPitch
            chkArc.Checked = objProber.BrokenBarArc
            txtArcRadius.Text = objProber.BrokenBarRadius
            ' gOneSliderMode is applied before chkBrokenBar, so the one-slider handler reads
            ' objProber.BrokenBar as it was before this checkbox is set.
            chk1SliderMode.Checked = gOneSliderMode
            chkBrokenBar.Checked = objProber.BrokenBar
            chkStepUsingMap.Checked = objProber.DontGoToDisabledDies
            cmbDiesRange.SelectedIndex = objProber.TestAllBlocks
            ' Called directly so the block list, current position and title are filled before the
            ' first real activation.
            frmMain_Activated(Me, New System.EventArgs())

        Catch ex As Exception
            ExceptionHandler("Form_Load", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' The position is stored only when not minimized. A user close clears KeepVisible and unchecks
    ''' the push pin; otherwise the pin state is reapplied. Unless AllowClose is set, the close is
    ''' cancelled and the form hidden through ToggleForm.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal eventSender As System.Object, _
    ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Try
            If Not (Me.WindowState = FormWindowState.Minimized) Then
                objTester.frmMainLeft = Me.Left
                objTester.frmMainTop = Me.Top
                objTester.StoreParameters()
            End If

            If (eventArgs.CloseReason = System.Windows.Forms.CloseReason.UserClosing) Then
                KeepVisible = False
            End If

            ' Setting Checked fires tbPushPin_ButtonClick when it changes, which updates
            ' KeepVisible and TopMost.
            tbPushPin.Checked = KeepVisible
            If Me.AllowClose Then
                ' The NID component is hidden and disposed only on a real close.
                Me.NID.Visible = False
                Me.NID.Dispose()
            Else
                ' ToggleForm(False) hides the form when FormHidden is False; if FormHidden is
                ' already True it shows the form instead.
                ToggleForm(False)
                eventArgs.Cancel = True
            End If
        Catch ex As Exception
            ExceptionHandler("FormClosing", ex, ErrModId)
        End Try

    End Sub

    ''' <summary>
    ''' Counts dies in leaf, enabled blocks that are enabled and have TestOutcome 0. Example: a 3 by
    ''' 4 block with 2 disabled dies and 1 die with a nonzero outcome adds 9. The total is an Int32
    ''' while the loop indices are Int16.
    ''' </summary>
    Public Sub mnuCalcTotalSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCalcTotalSelected.Click
        Dim Row As Int16, Blck As Int16, Colm As Int16
        Dim TotalSelected As Int32

        Try
            For Blck = 0 To objWaferDesc.Blocks.Length - 1
                With objWaferDesc.Blocks(Blck)
                    If .About.Children = 0 And .Enabled Then
                        For Row = 0 To .About.Rows - 1
                            For Colm = 0 To .About.Columns - 1
                                ' Row goes in X and column in Y, matching the die-vector
                                ' convention used elsewhere.
                                Dim DiePos As New System.Drawing.Point(Row, Colm)
                                If .IsDieEnabled(DiePos) And .TestOutcome(DiePos) = 0 Then
                                    TotalSelected += 1
                                End If
                            Next
                        Next
                    End If
                End With
            Next Blck
            _sbar_Panel1.Text = TotalSelected & " Selected Total"

        Catch ex As Exception
            ExceptionHandler("mnuCalcTotalSelected", ex, ErrModId)
        End Try

    End Sub

    Public Sub mnuDescribeWafer_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDescribeWafer.Click
        ' GShowForm is given the global form variable, the same pattern the other menu handlers
        ' below use.
        GShowForm(Of frmWaferDescription)(gFrmWaferDescr)
    End Sub


    Public Sub mnuDiagnostics_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDiagnostics.Click
        Try
            GShowForm(Of frmDiagnostics)(gFrmDiag)
        Catch ex As Exception
            ExceptionHandler("mnuDiagnostics_Click", ex, ErrModId)
        End Try

    End Sub
    Public Sub mnuDieMap_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDieMap.Click
        GShowForm(Of frmWaferSliderMap)(gFrmWaferSM)
    End Sub

    ''' <summary>
    ''' Pending SRQs are handled first; the Boolean tells LoadWafer whether the second menu item was
    ''' chosen.
    ''' </summary>
    Public Sub mnuLoadWafer_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _mnuLoadWafer_0.Click, _mnuLoadWafer_1.Click
        objProber.HandleUnproccessedSRQs()
        objProber.LoadWafer(eventSender Is _mnuLoadWafer_1, _sbar_Panel1)
    End Sub

    ''' <summary>
    ''' Item 0 creates a new setup: the template WFSetups.mdt from AppDataPath is copied to the
    ''' chosen file, which then becomes the active setup. Item 1 opens an existing setup through
    ''' OpenWaferSetup.
    ''' </summary>
    Public Sub mnuOpenSetup_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _mnuOpenSetup_0.Click, _mnuOpenSetup_1.Click
        Dim filenameS As String
        Dim Index As Int16 = Array.IndexOf(mnuOpenSetup, eventSender)
        Dim CmDlg As SaveFileDialog
        Try
            If eventSender Is _mnuOpenSetup_0 Then
                CmDlg = New SaveFileDialog
                CmDlg.RestoreDirectory = False
                CmDlg.RestoreDirectory = False
                CmDlg.Title = "Save As"
                CmDlg.Filter = "Wafer Type Files (*.mdb)|*.mdb"
                CmDlg.ShowDialog()
                ' A cancelled dialog leaves FileName empty; choosing the current setup file also
                ' exits, so the active file is never overwritten by the template.
                If Len(CmDlg.FileName) = 0 Or CmDlg.FileName = objWaferDesc.SetupName Then Exit Sub 'If no name, exit
                filenameS = CmDlg.FileName
                CmDlg = Nothing
                ' The global wafer description is replaced by a fresh instance before it is
                ' pointed at the copied file.
                objWaferDesc = Nothing
                objWaferDesc = New clsWaferDesc
                FileCopy(AppDataPath & "\WFSetups.mdt", filenameS)
                objWaferDesc.SetDBase(filenameS)
                objTester.WaferSetupFile = filenameS
                ' The tester stores its parameters after WaferSetupFile is updated, so the new
                ' setup path is saved, then the wafer description loads from the new file.
                objTester.StoreParameters()
                objWaferDesc.RestoreParameters(-1)
            Else
                OpenWaferSetup()
            End If
            ' The block list and title are refreshed after either item, including after a
            ' cancelled open.
            frmMain_Activated(Me, New System.EventArgs())
        Catch ex As Exception
            ExceptionHandler("mnuOpenSetup_Click", ex, ErrModId)
        End Try


    End Sub


    Public Sub mnuProbeCardAlign_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuProbeCardAlign.Click
        Try
            GShowForm(Of frmProbeCardAlign)(gfrmPCAlign)
        Catch ex As Exception
            ExceptionHandler("mnuProbeCardAlign_Click", ex, ErrModId)
        End Try
    End Sub

    Public Sub mnuProberInterface_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuProberInterface.Click
        Try
            GShowForm(Of FrmProberInterface)(gFrmProberInterface)
        Catch ex As Exception
            ExceptionHandler("mnuProbeCardAlign_Click", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Item 0 saves in place and reloads. Item 1 is Save As: the current setup is stored, its
    ''' database closed, the file copied to the new name, and both the tester and the wafer
    ''' description switched to the copy before another store and reload.
    ''' </summary>
    Public Sub mnuSaveSetup_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _mnuSaveSetup_1.Click, _mnuSaveSetup_0.Click
        Dim CmDlg As SaveFileDialog
        Try

            If eventSender Is _mnuSaveSetup_0 Then
                objWaferDesc.StoreParameters(-1)
                objWaferDesc.RestoreParameters(-1)
            Else
                CmDlg = New SaveFileDialog
                CmDlg.RestoreDirectory = False
                CmDlg.RestoreDirectory = False
                CmDlg.Title = "Save As"
                CmDlg.Filter = "Wafer Type Files (*.mdb)|*.mdb"
                CmDlg.ShowDialog()
                ' Cancelling or choosing the current file exits before anything is written.
                If Len(CmDlg.FileName) = 0 Or CmDlg.FileName = objWaferDesc.SetupName Then Exit Sub 'If no name, exit
                objWaferDesc.StoreParameters(-1)
                ' The database is closed before FileCopy copies its file, and SetDBase then opens
                ' the copy.
                objWaferDesc.CloseDbase()
                FileCopy(objWaferDesc.SetupName, CmDlg.FileName)
                objTester.WaferSetupFile = CmDlg.FileName
                objWaferDesc.SetDBase(CmDlg.FileName)
                objWaferDesc.RestoreParameters(-1)
                CmDlg = Nothing
                objWaferDesc.StoreParameters(-1)
                objWaferDesc.RestoreParameters(-1)
            End If
        Catch ex As Exception
            ExceptionHandler("mnuSaveSetup_Click", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Captures the reference die location; it requires probing mode after pending SRQs are
    ''' handled.
    ''' </summary>
    Public Sub mnuSetFeducial_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSetFeducial.Click
        Dim ErrString As String = ""
        Try
            objProber.HandleUnproccessedSRQs()
            If objProber.Probing Then
                objProber.setFeducial()
                _sbar_Panel1.Text = "Got Ref Die Location"
            Else
                ' Probing is already False in this branch, so the not-probing text is always
                ' appended.
                If Not objProber.Probing Then ErrString = "Not In Probing Mode:  "
                _sbar_Panel1.Text = "Load a wafer first:" & ErrString
            End If
        Catch ex As Exception
            ExceptionHandler("cmdRefBlock_Click", ex, ErrModId)
        End Try
    End Sub

    Public Sub mnuSetup_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSetup.Click
        Try
            GShowForm(Of frmWaferSetup)(gFrmWaferSetup)
        Catch ex As Exception
            ExceptionHandler("mnuSetup_Click", ex, ErrModId)
        End Try
    End Sub

    Public Sub mnuTesterOptions_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTesterOptions.Click
        Try
            GShowForm(Of frmTesterOptions)(gfrmTesterOpt)
        Catch ex As Exception
            ExceptionHandler("mnuTesterOptions_Click", ex, ErrModId)
        End Try
    End Sub

    Public Sub mnuUnloadWafer_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuUnloadWafer.Click
        objProber.HandleUnproccessedSRQs()
        objProber.UnloadWafer(_sbar_Panel1)
    End Sub

    ''' <summary>
    ''' Index 1 selects one-at-a-time moves; 0 and any other value select move-to-limit.
    ''' </summary>
    Private Sub OptMoveMethod_Click(ByRef Index As Int16)
        If Index = 0 Then
            objProber.MoveMethod = clsTELProber.eMoveMethod.eMoveToLimitError
        ElseIf Index = 1 Then
            objProber.MoveMethod = clsTELProber.eMoveMethod.eONeAtATime
        Else
            objProber.MoveMethod = clsTELProber.eMoveMethod.eMoveToLimitError
        End If
    End Sub

    ''' <summary>
    ''' One-shot restart: each tick disables the timer. A tick arriving while another is running
    ''' only disables the timer. Unless the test was aborted, Start is raised; when GStartNextBlock
    ''' is not set, test outcomes are reset first. GStartNextBlock is cleared every time.
    ''' </summary>
    Private Sub tmrRestartTest_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrRestartTest.Tick
        If TimerCurrentlyRunning Then
            tmrRestartTest.Enabled = False
            Exit Sub
        End If
        TimerCurrentlyRunning = True
        If Not QST.QuasiParameters.AbortTest Then
            If GStartNextBlock Then
                QST.QuasiParameters.Start = True
            Else
                objWaferDesc.ResetTestoutcomes()
                QST.QuasiParameters.Start = True
            End If
        End If
        GStartNextBlock = False
        tmrRestartTest.Enabled = False
        TimerCurrentlyRunning = False
    End Sub

    ''' <summary>
    ''' Single.Parse throws on invalid text; the Catch reports it and BrokenBarRadius keeps its old
    ''' value.
    ''' </summary>
    Private Sub txtArcRadius_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtArcRadius.Leave
        Try
            objProber.BrokenBarRadius = Single.Parse(txtArcRadius.Text)
        Catch ex As Exception
            ExceptionHandler("txtArcRadius_LostFocus", ex, ErrModId)
        End Try
    End Sub
    ''' <summary>
    ''' Enter applies the value at once by running the Leave handler; the Leave handler runs again
    ''' when focus moves on.
    ''' </summary>
    Private Sub txtSetPtX1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtSetPtX1.KeyUp
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Enter Then
            txtSetPtX1_Leave(txtSetPtX1, New System.EventArgs())
        End If
    End Sub

    Private Sub txtSetPtX1_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSetPtX1.Leave
        Try
            ' Int32.Parse throws on invalid text, leaving BarSetPt1X unchanged.
            objProber.BarSetPt1X = Int32.Parse(txtSetPtX1.Text)
        Catch ex As Exception
            ExceptionHandler("txtSetPtX1_LostFocus", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Enter applies the value immediately, as for X.
    ''' </summary>
    Private Sub txtSetPtY1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtSetPtY1.KeyUp
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Enter Then
            txtSetPtY1_Leave(txtSetPtY1, New System.EventArgs())
        End If
    End Sub


    Private Sub txtSetPtY1_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSetPtY1.Leave
        Try
            ' Invalid text is reported and BarSetPt1Y keeps its previous value.
            objProber.BarSetPt1Y = Int32.Parse(txtSetPtY1.Text)
        Catch ex As Exception
            ExceptionHandler("txtSetPtY1_LostFocus", ex, ErrModId)
        End Try
    End Sub

    Private Sub txtSlidersNumber_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSlidersNumber.Leave
        Try
            ' Int16.Parse throws on invalid or out-of-range text, leaving the slider count
            ' unchanged; chk1SliderMode_CheckedChanged uses this count for the head count in
            ' broken-bar mode.
            objProber.BrokenBarNumSliders = Int16.Parse(txtSlidersNumber.Text)
        Catch ex As Exception
            ExceptionHandler("txtSlidersNumber_LostFocus", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Enter runs the Leave handler so the pitch is applied without leaving the box.
    ''' </summary>
    Private Sub txtXSliderBarPitch_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtXSliderBarPitch.KeyUp
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Enter Then
            txtXSliderBarPitch_Leave(txtXSliderBarPitch, New System.EventArgs())
        End If
    End Sub

    Private Sub txtXSliderBarPitch_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtXSliderBarPitch.Leave
        Try
            ' Invalid text leaves BrokenBarXPitch unchanged; cmdSetPt2_Click writes this box back
            ' from the prober.
            objProber.BrokenBarXPitch = Single.Parse(txtXSliderBarPitch.Text)
        Catch ex As Exception
            ExceptionHandler("txtXSliderBarPitch_LostFocus", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Enter runs the Leave handler so the pitch is applied without leaving the box.
    ''' </summary>
    Private Sub txtYSliderBarPitch_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtYSliderBarPitch.KeyUp
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Enter Then
            txtYSliderBarPitch_Leave(txtYSliderBarPitch, New System.EventArgs())
        End If
    End Sub

    Private Sub txtYSliderBarPitch_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtYSliderBarPitch.Leave
        Try
            ' Invalid text leaves BrokenBarYPitch unchanged.
            objProber.BrokenBarYPitch = Single.Parse(txtYSliderBarPitch.Text)
        Catch ex As Exception
            ExceptionHandler("txtYSliderBarPitch_LostFocus", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' The pin keeps the form above other windows and stops ToggleForm from hiding it.
    ''' </summary>
    Private Sub tbPushPin_ButtonClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tbPushPin.CheckedChanged
        Try
            KeepVisible = tbPushPin.Checked
            Me.TopMost = KeepVisible
        Catch ex As Exception
            ExceptionHandler("tbPushPin_ButtonClick", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Converts the prober's current block and real die vector into user row and column text and
    ''' selects the matching combo entry. The loop runs to the item count, not the array length, so
    ''' the zero-filled tail of CrossRefAr is never matched. If the current block is not listed, the
    ''' selection is left as it was.
    ''' </summary>
    Private Sub RefreshCurBlockRowCol()
        Dim ls As String = "", rs As String = ""
        Dim M As Int16
        Try
            objWaferDesc.GetUserFromRealSTR(ls, rs, objProber.CurDieVector, objWaferDesc.Blocks(objProber.CurrentBlock).BlockName)

            For M = 0 To cmbMoveToBlock.Items.Count - 1
                If CrossRefAr(M) = objProber.CurrentBlock Then
                    cmbMoveToBlock.SelectedIndex = M
                    Exit For
                End If
            Next M
            txtXSlInBlock.Text = ls
            txtYSlInBlock.Text = rs
        Catch ex As Exception
            ExceptionHandler("RefreshCurBlockRowCol", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' ForceShow forces the show path; otherwise each call alternates between showing and hiding.
    ''' While KeepVisible is True the hide is skipped but FormHidden is still set, so the next call
    ''' runs the show path.
    ''' </summary>
    Public Sub ToggleForm(Optional ByRef ForceShow As Boolean = False)
        Try
            If ForceShow = True Then FormHidden = True
            If FormHidden Then
                GShowForm(Of frmMain)(Me)
                FormHidden = False

            Else
                If Me.KeepVisible = False Then Me.Hide()
                FormHidden = True
            End If
        Catch ex As Exception
            ExceptionHandler("ToggleForm", ex, ErrModId)
        End Try
    End Sub
    ' goes to a slider given the Block and the die vector for an individual block
    Public Sub GoToSlider(ByRef Block As Int16, ByRef DieVect As System.Drawing.Point, ByVal noTouchDown As Boolean)
        ' Three paths: during a running start without one-slider mode, heads and the current die
        ' are set up for the test without moving here; during a start in one-slider mode, the head
        ' is chosen, the prober moves and the part reference and serial numbers for that head are
        ' written; outside a start, the head choice is computed and the prober moves. Shift-click
        ' touchdown suppression lasts only for this call.
        Try
            ProbeAfterMove = Not noTouchDown
            If StartInProgress Then
                If Not gOneSliderMode Then
                    Dim Row As Int16 = DieVect.X, Cols As Int16 = DieVect.Y

                    ' NeedToMove stays True in column-then-row order and is set to False in the
                    ' other order.
                    NeedToMove = True
                    With objProber

                        If objWaferDesc.ProductionOrder = clsWaferDesc.ProdOrder.ColThenRow Then
                            ' EnableHeads returning False means no selected sliders on the line;
                            ' the method exits after the message, skipping the refresh, while the
                            ' Finally still restores ProbeAfterMove.
                            If Not .EnableHeads(Block, Row, Cols) Then
                                gUserMSGBox("There are no selected sliders in the current row!", MsgBoxStyle.OkOnly, "TELWafer")
                                Exit Sub
                            End If
                            ' If the target die is disabled, Cols keeps the value it has after
                            ' EnableHeads; either way that value becomes CurrentHead.
                            If objWaferDesc.Blocks(Block).IsDieEnabled(DieVect) Then Cols = DieVect.Y
                            .CurrentBlock = Block
                            ' The stored die vector uses the requested column DieVect.Y, not Cols.
                            .CurDieVector = New Point(Row, DieVect.Y)
                            QST.QuasiParameters.CurrentHead = Cols
                        Else
                            If Not .EnableHeads(Block, Row, Cols) Then
                                gUserMSGBox("There are no selected sliders in the current column!", MsgBoxStyle.OkOnly, "TELWafer")
                                Exit Sub
                            End If
                            ' Mirror of the column-then-row case: Row becomes CurrentHead and the
                            ' stored vector keeps the requested row with Cols.
                            If objWaferDesc.Blocks(Block).IsDieEnabled(DieVect) Then Row = DieVect.X
                            .CurrentBlock = Block
                            .CurDieVector = New Point(DieVect.X, Cols)
                            QST.QuasiParameters.CurrentHead = Row
                            NeedToMove = False
                        End If
                    End With
                Else

                    ' in one slider mode using both channels.  Prouduction order of wafer determines head.
                    Dim TmpRowCol As Int16, StepAmount As Int16, HeadToProbe As Int16
                    ' HeadToProbe is the stepped coordinate Mod StepNSliders, shifted by one when
                    ' the pitch is not positive. Example: StepNSliders 2, column 5 gives head 1
                    ' with positive pitch and head 0 otherwise. A StepNSliders of 0 makes Mod
                    ' throw, which the Catch reports.
                    Dim StepAcrossCol As Boolean, d As Boolean
                    If objTester.PrbBothChannels Then

                        If objWaferDesc.ProductionOrder = clsWaferDesc.ProdOrder.ColThenRow Then
                            TmpRowCol = DieVect.Y
                            ' StepAmount is only the sign of the move, -1, 0 or 1, regardless of
                            ' distance.
                            StepAmount = Math.Sign(TmpRowCol - objProber.CurDieVector.Y)
                            If objWaferDesc.Blocks(Block).About.ColPitch > 0 Then
                                HeadToProbe = TmpRowCol Mod objTester.StepNSliders
                            Else
                                HeadToProbe = (TmpRowCol + 1) Mod objTester.StepNSliders
                            End If
                            ' A change in the other coordinate marks a step across lines, which
                            ' keeps d False.
                            If objProber.CurDieVector.X <> DieVect.X Then StepAcrossCol = True
                        Else
                            TmpRowCol = DieVect.X
                            StepAmount = Math.Sign(TmpRowCol - objProber.CurDieVector.X)
                            If objWaferDesc.Blocks(Block).About.RowPitch > 0 Then
                                HeadToProbe = TmpRowCol Mod objTester.StepNSliders
                            Else
                                HeadToProbe = (TmpRowCol + 1) Mod objTester.StepNSliders
                            End If
                            If objProber.CurDieVector.Y <> DieVect.Y Then StepAcrossCol = True
                        End If

                        'if there is any stepping and the odd heads are being probed and minus stepping occurs, odd heads with moved
                        If objTester.StepNSliders <> 1 Then
                            ' And binds tighter than Or, so d is set for an odd target reached by
                            ' a positive step or an even target reached by a negative one, on the
                            ' same line. Example: column 2 to 3 gives d True; 4 to 3 gives False;
                            ' 0 to 5 gives True.
                            If (TmpRowCol Mod 2) <> 0 And StepAmount = 1 Or (TmpRowCol Mod 2) = 0 And StepAmount = -1 Then
                                If Not StepAcrossCol Then d = True
                            End If
                        End If
                    Else
                        ' With one channel the configured channel is probed and d stays False.
                        HeadToProbe = objTester.ChToProbe
                    End If
                    ' ConnectDevice is called with 0 before the move and with 1 after the QST
                    ' fields are written.
                    QST.QuasiParameters.ConnectDevice(0)
                    objProber.CurrentBlock = Block
                    objProber.MoveToSliderXYinBlockDualChan(DieVect, d)
                    With objProber
                        Dim XYPos As New System.Drawing.PointF
                        Dim pnt As Point?
                        pnt = Nothing
                        ' GetXYPositionInBlock is given an empty point and -1; the returned
                        ' position is written as text such as "X=1.5;Y=-2;" under the part slot
                        ' named by column 5 of the chosen head's entry.
                        .GetXYPositionInBlock(XYPos, pnt, -1)
                        QST.QuasiParameters.PartReference(QST.OptionsParameters.hdSelect.value(HeadToProbe, 5)) = "X=" & XYPos.X & ";" & _
                                "Y=" & XYPos.Y & ";"
                        ' The head's serial number for this die goes in column 2 of its entry.
                        QST.OptionsParameters.hdSelect.value(HeadToProbe, 2) = objWaferDesc.GetHeadSN(DieVect, Block)
                        ' Designators are redimensioned before HdSerNumber(0, 1) is written with
                        ' the wafer part ID.
                        QST.DesignatorsParameters.RedimDesignators()
                        QST.DesignatorsParameters.HdSerNumber.value(0, 1) = .waferPartID
                        QST.QuasiParameters.CurrentHead = HeadToProbe
                        QST.QuasiParameters.ConnectDevice(1) '"0" connects, "1" disconnects the tester to the media
                    End With
                End If
            Else

                ' Outside a running start the head and d are derived exactly as in the one-slider
                ' path, but only d is passed on, to the move.
                Dim StepAcrossCol As Boolean, d As Boolean
                Dim TmpRowCol As Int16, StepAmount As Int16, HeadToProbe As Int16
                If objTester.PrbBothChannels Then

                    If objWaferDesc.ProductionOrder = clsWaferDesc.ProdOrder.ColThenRow Then
                        TmpRowCol = DieVect.Y
                        StepAmount = Math.Sign(TmpRowCol - objProber.CurDieVector.Y)
                        If objWaferDesc.Blocks(Block).About.ColPitch > 0 Then
                            HeadToProbe = TmpRowCol Mod objTester.StepNSliders
                        Else
                            HeadToProbe = (TmpRowCol + 1) Mod objTester.StepNSliders
                        End If
                        If objProber.CurDieVector.X <> DieVect.X Then StepAcrossCol = True
                    Else
                        TmpRowCol = DieVect.X
                        StepAmount = Math.Sign(TmpRowCol - objProber.CurDieVector.X)
                        If objWaferDesc.Blocks(Block).About.RowPitch > 0 Then
                            HeadToProbe = TmpRowCol Mod objTester.StepNSliders
                        Else
                            HeadToProbe = (TmpRowCol + 1) Mod objTester.StepNSliders
                        End If
                        If objProber.CurDieVector.Y <> DieVect.Y Then StepAcrossCol = True
                    End If

                    'if there is any stepping and the odd heads are being probed and minus stepping occurs, odd heads with moved
                    If objTester.StepNSliders <> 1 Then
                        If (TmpRowCol Mod 2) <> 0 And StepAmount = 1 Or (TmpRowCol Mod 2) = 0 And StepAmount = -1 Then
                            If Not StepAcrossCol Then d = True
                        End If
                    End If
                Else
                    HeadToProbe = objTester.ChToProbe
                End If

                objProber.CurrentBlock = Block

                ' A False return is reported as either already at the target or unable to reach
                ' it.
                If Not objProber.MoveToSliderXYinBlockDualChan(DieVect, d) Then
                    _sbar_Panel1.Text = "At Target Location, or Could Not Move To Location{Location May Be Out of Probe Area}"
                End If
            End If
            ' Every path that reaches here updates the combo and text boxes from the prober's new
            ' block and die; early exits skip it.
            RefreshCurBlockRowCol()

        Catch ex As Exception
            ExceptionHandler("GoToSlider", ex, ErrModId)
        Finally
            ' The Finally restores touchdown-after-move for later moves, even after an Exit Sub or
            ' an exception.
            ProbeAfterMove = True
        End Try
    End Sub
    ''' <summary>
    ''' With an empty sFile a dialog asks for the file; cancelling returns False. Because sFile is
    ''' ByRef, the chosen name is passed back to the caller. After an exception the function returns
    ''' False once ExceptionHandler has run.
    ''' </summary>
    Public Function OpenWaferSetup(Optional ByRef sFile As String = "") As Boolean
        Dim CmDlg As OpenFileDialog
        Try
            If sFile = "" Then
                CmDlg = New OpenFileDialog
                CmDlg.RestoreDirectory = False
                CmDlg.RestoreDirectory = False
                CmDlg.Title = "Open"
                CmDlg.Filter = "Wafer Type Files (*.mdb)|*.mdb"
                CmDlg.ShowDialog()
                If Len(CmDlg.FileName) = 0 Then Return False
                sFile = CmDlg.FileName
                CmDlg = Nothing
            End If

            ' The wafer description is opened on the file before the tester records it, and the
            ' tester's parameters are stored after the setup has loaded.
            objWaferDesc.SetDBase(sFile)
            objTester.WaferSetupFile = sFile
            objWaferDesc.RestoreParameters(-1)
            objTester.StoreParameters()

            Return True
        Catch ex As Exception
            ExceptionHandler("OpenWaferSetup", ex, ErrModId)
        End Try
    End Function

    Private Sub NID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NID.Click
        ' Show is called directly, so FormHidden keeps its prior value and the next ToggleForm
        ' acts on that.
        Me.Show()
    End Sub

    Private Sub NID_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NID.MouseDoubleClick
        ' Same as a single click: the form is shown without updating FormHidden.
        Me.Show()
    End Sub

    Private Sub ChkBxCameraLed_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkBxCameraLed.CheckedChanged
        ' The checkbox state is passed straight to TurnOnOffLedPower.
        If ChkBxCameraLed.Checked Then
            TurnOnOffLedPower(True)
        Else
            TurnOnOffLedPower(False)
        End If
    End Sub

    Private Sub BtnEndLot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEndLot.Click
        ' The status panel is passed so LotEndRequest can report its result.
        objProber.LotEndRequest(_sbar_Panel1)
    End Sub

    Private Sub cmbMoveToBlock_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMoveToBlock.SelectedIndexChanged
        ' The tooltip repeats the selected block's text; -1 means no selection and leaves the
        ' tooltip alone.
        If cmbMoveToBlock.SelectedIndex <> -1 Then
            ToolTip1.SetToolTip(cmbMoveToBlock, cmbMoveToBlock.Items(cmbMoveToBlock.SelectedIndex))
        End If
    End Sub

    Private Sub _sbar_Panel1_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _sbar_Panel1.TextChanged
        ' Every status message set on _sbar_Panel1 also becomes the status bar's tooltip, so long
        ' messages can be read in full.
        ToolTip1.SetToolTip(sbar, _sbar_Panel1.Text)
    End Sub

End Class

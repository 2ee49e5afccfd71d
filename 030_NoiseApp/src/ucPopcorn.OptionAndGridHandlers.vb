' Connects the popcorn-noise test's option controls, result grid and plots to the clsPopcornTest
' held in OwnerTest. Every handler reads or writes OwnerTest, so it must be set before they fire;
' only myActivate checks it for Nothing. Check boxes and combo boxes copy their values straight
' into matching test properties, and turning Digitize on also range-checks the durations. Grid row
' indices are used directly as positions in OwnerTest.colResults when displaying, showing subsets
' or dragging results. A right-button drag carries selected results as a List(Of ResultNet), and a
' drop is accepted only from a related test.
Imports Quasi97

Partial Friend Class ucPopcorn
    Inherits System.Windows.Forms.UserControl
    Implements iQSTUserControl

    Public WithEvents contextMenuParams As System.Windows.Forms.ContextMenuStrip

    ''' <summary>
    ''' Declared WithEvents so this control can handle events raised by the owning test.
    ''' </summary>
    Public WithEvents OwnerTest As clsPopcornTest

    Public Property OwnerTestKey As String Implements iQSTUserControl.OwnerTestKey

    Public Property Activate As System.Windows.Forms.MethodInvoker Implements iQSTUserControl.Activate

    Private Sub btnPreConditioning_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnPreConditioning.Click
        OwnerTest.PreConditioning.ShowForm()
        ' The image is set once ShowForm returns, so it shows checked or unchecked according to
        ' whether any preconditioning stress item is then enabled.
        btnPreConditioning.Image = IIf(OwnerTest.PreConditioning.HasEnabledStressItems, My.Resources.checked, My.Resources.unchecked)
    End Sub

    Private Sub btnStress_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnStress.Click
        OwnerTest.Stress.ShowForm()
        btnStress.Image = IIf(OwnerTest.Stress.HasEnabledStressItems, My.Resources.checked, My.Resources.unchecked)
    End Sub


    Private Sub chkAmpQual_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAmpQual.CheckedChanged
        OwnerTest.AmpQualify = chkAmpQual.Checked
    End Sub

    Private Sub chkBiasOnDuringWrite_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkBiasOnDuringWrite.CheckedChanged
        OwnerTest.BiasOnDuringWrite = chkBiasOnDuringWrite.Checked
        ' Reading the property back makes the box show the value the test actually kept. If that
        ' differs, setting Checked raises CheckedChanged and runs this handler once more.
        chkBiasOnDuringWrite.Checked = OwnerTest.BiasOnDuringWrite
    End Sub

    Private Sub chkDigitize_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkDigitize.CheckedChanged
        OwnerTest.DigitizePulse = chkDigitize.Checked
        ' The checks run only when Digitize is turned on, not when it is turned off. For example,
        ' DelayDuration 7 with DelayDurationMax 5 gives a warning and puts 3 in the delay text
        ' box. A read duration over its maximum is likewise reset to 10.
        If OwnerTest.DigitizePulse Then
            If OwnerTest.DelayDuration > OwnerTest.DelayDurationMax Then
                Dim str As String = "Delay Duration out of range: 0 <= " & OwnerTest.DelayDuration & " >= " & OwnerTest.DelayDurationMax & ". Setting to Default."
                MyMesgBox(str, MsgBoxStyle.SystemModal, My.Application.Info.Title)
                txtDelayDuration.Text = 3
            End If
            If OwnerTest.ReadDuration > OwnerTest.ReadDurationMax Then
                Dim str As String = "Read Duration out of range: 0 <= " & OwnerTest.ReadDuration & " >= " & OwnerTest.ReadDurationMax & ". Setting to Default."
                MyMesgBox(str, MsgBoxStyle.SystemModal, My.Application.Info.Title)
                txtReadDuration.Text = 10
            End If
            ' Write must cover read plus delay. For example, ReadDuration 10 and DelayDuration 3
            ' against WriteDuration 8 puts 13 in the write text box.
            If (OwnerTest.ReadDuration + OwnerTest.DelayDuration) > OwnerTest.WriteDuration Then
                Dim str As String = _
                    "Write duration cannot be less than Read + Delay duration when Digitize Pulse is enabled.  Setting Write duration to Read + Write duration"
                MyMesgBox(str, MsgBoxStyle.SystemModal, My.Application.Info.Title)
                txtWriteDuration.Text = OwnerTest.ReadDuration + OwnerTest.DelayDuration
            End If
        End If
    End Sub

    Private Sub chkMeasureResistance_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkMeasureResistance.CheckedChanged
        OwnerTest.MeasureResistance = chkMeasureResistance.Checked
    End Sub

    Private Sub chkMultiEventPerCycle_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkMultiEventPerCycle.CheckedChanged
        OwnerTest.MultiEventsPerCycle = chkMultiEventPerCycle.Checked
    End Sub

    Private Sub chkNoWrite_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkNoWrite.CheckedChanged
        OwnerTest.NoWrite = chkNoWrite.Checked
    End Sub

    Private Sub chkRateQual_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkRateQual.CheckedChanged
        OwnerTest.RateQualify = chkRateQual.Checked
    End Sub

    Private Sub cmbFilter_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbFilter.SelectedIndexChanged
        ' The raw SelectedIndex is stored, so the item order in the combo must match the numbering
        ' UnivFilter expects. When nothing is selected, -1 is passed as is.
        OwnerTest.UnivFilter = cmbFilter.SelectedIndex
    End Sub

    Private Sub cmbTestMode_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbTestMode.SelectedIndexChanged
        ' As with the filter, the TestMode value is simply the position of the chosen item in the
        ' list.
        OwnerTest.TestMode = cmbTestMode.SelectedIndex
    End Sub


    Public Sub myActivate()
        ' Without a test there is nothing to show, so the refresh is skipped.
        If OwnerTest Is Nothing Then Exit Sub
        Try
            ' The caption, button images, preamp gain label and all three plot titles are
            ' refreshed from the test. An exception goes to ExceptionHandler with errmodid instead
            ' of propagating.
            Me.Text = OwnerTest.TestID & "." & OwnerTest.UserName
            btnStress.Image = IIf(OwnerTest.Stress.HasEnabledStressItems, My.Resources.checked, My.Resources.unchecked)
            btnPreConditioning.Image = IIf(OwnerTest.PreConditioning.HasEnabledStressItems, My.Resources.checked, My.Resources.unchecked)
            lblPreampGainVal.Text = Popcrn.PreampRdxRdyGain
            grfdata2D.PeString.MainTitle = OwnerTest.TestIDandSetup
            grfdata3d.PeString.MainTitle = OwnerTest.TestIDandSetup
            grfDigitizer.PeString.MainTitle = OwnerTest.TestIDandSetup
        Catch ex As Exception
            ExceptionHandler("Activate", ex, errmodid)
        End Try

    End Sub


    Private Sub grdInfo_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles grdInfo.DragDrop
        Try
            Dim rsltList As New List(Of ResultNet)
            ' The new list only supplies the type for GetData and is then replaced by the dropped
            ' data. That result is Nothing when the payload is of another type.
            rsltList = CType(e.Data.GetData(rsltList.GetType), List(Of ResultNet))
            ' Only the first element is checked. Its test name must start with this test's ID but
            ' differ from this exact test-and-setup, the same rule DragOver uses.
            If rsltList IsNot Nothing AndAlso rsltList.Count > 0 AndAlso _
                    CType(rsltList(0), InfoCols).TestName <> OwnerTest.TestIDandSetup AndAlso _
                    CType(rsltList(0), InfoCols).TestName.StartsWith(OwnerTest.TestID) Then

                For Each rslt As ResultNet In rsltList
                    ' Inserting at index 0 puts the dropped results first in reverse order.
                    ' Dropping [a, b] gives b, a, then the old results. AddTestRun receives the
                    ' collection count after each insert.
                    OwnerTest.colResults.Insert(0, rslt)
                    OwnerTest.AddTestRun(OwnerTest.colResults.Count)
                Next
                ' Refreshing the info grid and the results display shows the added runs. Any
                ' exception in this handler is caught and discarded.
                DisplayInfo()
                DisplayResults(Nothing)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub grdInfo_RowLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdInfo.RowLeave
        ' Leaving a row shows the results of the first selected row only.
        If grdInfo.SelectedRows.Count >= 1 Then DisplayResults({grdInfo.SelectedRows(0).Index})
    End Sub

    Private Sub grdInfo_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdInfo.SelectionChanged
        ' The current cell's row, rather than the whole selection, decides which single result is
        ' displayed.
        If grdInfo.CurrentCell IsNot Nothing Then DisplayResults({grdInfo.CurrentCell.RowIndex})
    End Sub
    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        grfdata2D.PeFunction.UndoZoom()
        grfDigitizer.PeFunction.UndoZoom()
    End Sub


    Private Sub btnClearResults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearResults.Click
        OwnerTest.ClearResults(True)
    End Sub

    Private Sub btnShowAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowAll.Click
        Dim i As Integer 'counter
        ' The array is sized for every row. When rows are selected it is trimmed at the ReDim,
        ' because i equals the selection count after the loop. For example, 6 rows with rows 4 and
        ' 1 selected gives [4, 1]. With no selection, all rows 0 to 5 are passed.
        Dim indexLst(grdInfo.Rows.Count - 1) As Integer
        If grdInfo.SelectedRows.Count > 0 Then
            For i = 0 To grdInfo.SelectedRows.Count - 1
                indexLst(i) = grdInfo.SelectedRows(i).Index
            Next
            ReDim Preserve indexLst(i - 1)
        Else
            For i = 0 To grdInfo.Rows.Count - 1
                indexLst(i) = i
            Next
        End If
        Try
            ShowSubsets(indexLst)
        Catch ex As Exception
            ExceptionHandler("btnShowAll", ex, errmodid)
        End Try
    End Sub

    Private Sub ShowHideTestParametersToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles mnuShowHideParams.Click
        ' Each click flips the parameter panel between collapsed and shown.
        pnlParamResult.Panel1Collapsed = Not pnlParamResult.Panel1Collapsed
    End Sub

    Private Sub ShowHideInfoToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ShowHideInfoToolStripMenuItem.Click
        ' Each click flips the info panel between collapsed and shown.
        pnlInfoPlot.Panel1Collapsed = Not pnlInfoPlot.Panel1Collapsed
    End Sub


    Private Sub StatisticsToolStripMenuItem_DropDownOpened(sender As System.Object, e As System.EventArgs) Handles StatisticsToolStripMenuItem.DropDownOpened

    End Sub


    Private Sub CLOSEToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CLOSEToolStripMenuItem.Click

    End Sub


    Private Sub grdInfo_DragEnter(sender As System.Object, e As System.Windows.Forms.DragEventArgs) Handles grdInfo.DragEnter
        ' Entry always allows Copy; DragOver then narrows the effect to data that would actually
        ' be accepted.
        e.Effect = DragDropEffects.Copy
    End Sub

    Private Sub grdInfo_DragOver(sender As System.Object, e As System.Windows.Forms.DragEventArgs) Handles grdInfo.DragOver
        Try
            Dim rsltList As New List(Of ResultNet)
            rsltList = CType(e.Data.GetData(rsltList.GetType), List(Of ResultNet))
            ' This is the same acceptance rule as the drop, so the cursor shows no-drop for
            ' unrelated tests or for this test's own results.
            If rsltList IsNot Nothing AndAlso rsltList.Count > 0 AndAlso _
                    CType(rsltList(0), InfoCols).TestName <> OwnerTest.TestIDandSetup AndAlso _
                    CType(rsltList(0), InfoCols).TestName.StartsWith(OwnerTest.TestID) Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.None
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub grdInfo_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles grdInfo.MouseMove
        ' Moving with the right button held over a selection starts a drag. It relies on each grid
        ' row index matching that result's position in colResults.
        If e.Button = Windows.Forms.MouseButtons.Right And grdInfo.SelectedRows.Count > 0 Then
            Dim resultList As New List(Of ResultNet)
            For Each row As DataGridViewRow In grdInfo.SelectedRows
                resultList.Add(Me.OwnerTest.colResults(row.Index))
            Next
            ' DoDragDrop does not return until the drag operation ends.
            grdInfo.DoDragDrop(resultList, DragDropEffects.Copy)
        End If
    End Sub

End Class

''' <summary>
''' Lets the user edit the production display list in TestSeq.ProductionDisplayControlArr through a
''' grid, where each entry's display value is picked from a list of a blank plus every available
''' gauge name. Reset asks for confirmation, then sets both names of each entry to the gauge name at
''' the same index. Closing the form rebinds that list and registers the production monitor results
''' again.
''' </summary>
Friend Class frmProductionDisplayControl
    Inherits System.Windows.Forms.Form

    Private Sub btnClose_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnClose.Click

        Me.Close()

    End Sub

    Private Sub cmdReset_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReset.Click
        Dim nCount As Short


        ' Any answer other than Yes leaves the list untouched.
        If gUserMsgBox("Are you sure you want to reset the production display selections?", MsgBoxStyle.YesNo, "Quasi 97", 0) <> MsgBoxResult.Yes Then Exit Sub
        With TestSeq
            For nCount = 0 To .GaugesAvailable.Count - 1
                ' With 5 gauges and 3 entries, entries are added at indices 3 and 4; entries
                ' beyond the gauge count are left as they are.
                If nCount > (.ProductionDisplayControlArr.Count - 1) Then
                    .ProductionDisplayControlArr.Add(New clsTestSeqNET.ProdDisplayCTRL())
                End If
                .ProductionDisplayControlArr(nCount).DisplayName = .GaugesAvailable(nCount).eGaugeName
                .ProductionDisplayControlArr(nCount).CallName = .GaugesAvailable(nCount).eGaugeName
            Next nCount
        End With
    End Sub

    Private Sub frmProductionDisplayControl_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Dim iLoop As Integer


        colDispValue.Items.Clear()
        ' The blank first item comes ahead of the gauge names, so a cell can hold no gauge.
        colDispValue.Items.Add("")
        For iLoop = 0 To TestSeq.GaugesAvailable.Count - 1
            colDispValue.Items.Add(TestSeq.GaugesAvailable(iLoop).eGaugeName)
        Next

        ' Bound to the shared list itself, so grid edits change TestSeq's entries directly.
        ProdDisplayCTRLBindingSource.DataSource = TestSeq.ProductionDisplayControlArr


    End Sub

    Private Sub frmProductionDisplayControl_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' However the form is closed, the results are registered again from the rebuilt monitors.
        TestSeq.RebindProdDisplayArray()
        Quasi.ProdMonTest.ReRegisterResults()

    End Sub

    Private Sub grdProductionDisplay_lostFocus(eventSender As Object, eventArgs As EventArgs)

        grdProductionDisplay.Update()

    End Sub

    Private Sub grdProductionDisplay_DataError(sender As Object, e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles grdProductionDisplay.DataError
        ' Handling this event stops the grid's default error dialog, and Cancel stops the failing
        ' operation.
        e.Cancel = True
    End Sub

    Private Sub grdProductionDisplay_EditingControlShowing(sender As Object, e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles grdProductionDisplay.EditingControlShowing

    End Sub

End Class

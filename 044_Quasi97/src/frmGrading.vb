' A WinForms editor for grade sets: the user picks a set in cmbGradeSet, edits its grades in
' grdGrades, the criteria of the selected grade in grdGrading, and that grade's head mask in
' grdHdSelect. Grades are the objects in GradeParams.GradeList, bound through
' ClsGradeNameBindingSource, and edits change them in place. Changing the current grade rebinds
' ClsGradeCriterionBindingSource to that grade's GradeCriteria and rebuilds GradeHeadArr from its
' Heads string. StoreParameters is called before switching or adding a set and on closing. Load
' must run first: it builds the head masks and combo sources, loads the sets and wires the grid
' menu to the insert, remove and copy handlers.
Option Strict Off
Option Explicit On

Imports Quasi97.UTILS
Public Class frmGrading
	
    ''' <summary>
    ''' Prefix passed to every ExceptionHandler call so errors can be traced to this form.
    ''' </summary>
    Const ErrModID As String = "frmGrading: "
    ' Variables for filters of Result and Test Combo boxes
    Private TestLUT As DataTable = New DataTable
    ''' <summary>
    ''' 255-character strings of "1" or "0" built in Load, used as head masks for enable all,
    ''' disable all and newly inserted grades.
    ''' </summary>
    Private AllHeads, NoHeads As String
	''' <summary>
	''' Reused buffer of result values for the criterion editing combo; it is cleared or refilled
	''' every time an editor is shown.
	''' </summary>
	Dim SCResults As New ArrayList
    ''' <summary>
    ''' Head table shown in grdHdSelect; grdHdSelect_CellEndEdit writes it back into the current
    ''' grade, so it must be the table built for the grade that is current in grdGrades.
    ''' </summary>
    Dim GradeHeadArr As DataTable
    ''' <summary>
    ''' Copy/paste helpers: index 0 for grdGrades, 1 for grdGrading, 2 for grdHdSelect; Load adds
    ''' grade commands to the menu of index 0.
    ''' </summary>
    Dim GridExtend(2) As clsGridCopyPaste

    ''' <summary>
    ''' Attached in Load to the "Copy Grade" menu item. Appends a duplicate of the current grade
    ''' under a "Copy of" name, with cloned criteria and the lowest unused priority, and then
    ''' selects it.
    ''' </summary>
    Private Sub btnCopyGrade_ClickEvent(ByVal sender As Object, ByVal e As EventArgs)
        Dim i As Short
        Dim prior As Short
        Dim newgrd As New clsGradeName
        Dim grd As clsGradeName
        Try
            If IsNothing(grdGrades.CurrentRow) Then gUserMsgBox("Please select grade first", MsgBoxStyle.OkOnly, "Quasi 97", 0) : Return
            grd = grdGrades.CurrentRow.DataBoundItem
            newgrd.Enable = grd.Enable
            newgrd.PassColor = grd.PassColor
            newgrd.Heads = grd.Heads
            newgrd.GradeName = "Copy of " & grd.GradeName
            ' The inner loop exits early when some grade already has this priority, so i runs past
            ' the end only for a free value. For example, priorities {1,2,4} give prior = 3; if 1
            ' to 100 are all taken, the outer loop ends with prior = 101.
            For prior = 1 To 100
                For i = 0 To GradeParams.GradeList.Count - 1
                    If GradeParams.GradeList(i).Priority = prior Then
                        Exit For
                    End If
                Next
                If i > GradeParams.GradeList.Count - 1 Then
                    Exit For
                End If
            Next
            newgrd.Priority = prior
            With grd.GradeCriteria
                For i = 0 To .Count - 1
                    ' Criteria are cloned so that editing the copy leaves the source grade's
                    ' criteria unchanged.
                    newgrd.GradeCriteria.Add(.Item(i).Clone)
                Next
            End With

            GradeParams.GradeList.Add(newgrd)
            ClsGradeNameBindingSource.ResetBindings(False)
            ' The copy is the last list item, so selecting the last row raises CurrentCellChanged
            ' and binds the copy's criteria.
            grdGrades.CurrentCell = grdGrades.Rows(GradeParams.GradeList.Count - 1).Cells(0)
        Catch myex As Exception
            ExceptionHandler("Copy Grade", myex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Attached in Load to the grid menu. Inserts a disabled "New Grade" with pass color 2 and
    ''' every head enabled at the current row, taking that row's priority and bumping every later
    ''' grade by one. For example, priorities 1,2,3 with the second row current become 1,2(new),3,4.
    ''' Without a current row the list is untouched, but both bindings are still reset.
    ''' </summary>
    Private Sub btnInsertGrade_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        Try
            Dim i As Short
            Dim I2 As Integer
            Dim list As List(Of clsGradeName) = GradeParams.GradeList
            If Not grdGrades.CurrentRow Is Nothing Then
                Dim NewGrd As New clsGradeName
                NewGrd.GradeName = "New Grade"
                NewGrd.Priority = CType(grdGrades.CurrentRow.DataBoundItem, clsGradeName).Priority
                NewGrd.Enable = False
                NewGrd.PassColor = 2
                NewGrd.Heads = AllHeads
                I2 = grdGrades.CurrentRow.Index
                ' The grid row index is used directly as the list index, so rows must stay in list
                ' order.
                list.Insert(I2, NewGrd)
                For i = I2 + 1 To list.Count - 1
                    list(i).Priority += 1
                Next
            End If
            ClsGradeNameBindingSource.ResetBindings(False)
            ClsGradeCriterionBindingSource.ResetBindings(False)
            grdGrades.Focus()
        Catch myex As Exception
            ExceptionHandler("InsertGrade ", myex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Attached in Load to the grid menu. Removes the current grade and keeps the selection at the
    ''' same index, clamped to the new last row. When the list becomes empty the criteria grid is
    ''' unbound, because no current row remains to rebind it.
    ''' </summary>
    Private Sub btnRemoveGrade_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        Try
            Dim Index As Integer
            If IsNothing(grdGrades.CurrentRow) Then
                gUserMsgBox("Please select grade first", MsgBoxStyle.OkOnly, "Quasi 97", 0)
            Else
                ' Captured before removal, because resetting the binding changes the current row.
                Index = grdGrades.CurrentRow.Index
                GradeParams.GradeList.Remove(CType(grdGrades.CurrentRow.DataBoundItem, clsGradeName))
                ClsGradeNameBindingSource.ResetBindings(False)
                If Index > GradeParams.GradeList.Count - 1 Then
                    Index = GradeParams.GradeList.Count - 1
                End If
                If GradeParams.GradeList.Count > 0 Then
                    grdGrades.CurrentCell = grdGrades.Rows(Index).Cells(0)
                Else
                    ClsGradeCriterionBindingSource.DataSource = Nothing
                End If
                ClsGradeCriterionBindingSource.ResetBindings(False)
            End If
        Catch myex As Exception
            ExceptionHandler("btnRemoveGrade_Click", myex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Switches the grades being edited to the chosen set while keeping the same grade row index,
    ''' clamped to the new list.
    ''' </summary>
    Private Sub cmbGradeSet_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmbGradeSet.SelectedIndexChanged
        Try
            Dim CurIndex As Integer
            ' Saves the outgoing set before CurGradeSet changes, so the edits are stored under the
            ' old set; reselecting the same set skips the save.
            If GradeParams.CurGradeSet <> cmbGradeSet.SelectedValue Then
                GradeParams.StoreParameters()
            End If
            If Not IsNothing(grdGrades.CurrentRow) Then
                CurIndex = grdGrades.CurrentRow.Index
            End If
            GradeParams.CurGradeSet = CStr(cmbGradeSet.SelectedItem)
            ' Reassigned after CurGradeSet changes, because GradeList is read again here and now
            ' refers to the newly chosen set.
            ClsGradeNameBindingSource.DataSource = GradeParams.GradeList
            ClsGradeNameBindingSource.ResetBindings(False)
            If GradeParams.GradeList.Count > 0 Then
                If CurIndex > GradeParams.GradeList.Count - 1 Then CurIndex = GradeParams.GradeList.Count - 1
                grdGrades.CurrentCell = grdGrades.Rows(CurIndex).Cells(0)
            Else
                ClsGradeCriterionBindingSource.DataSource = Nothing
            End If
            ClsGradeCriterionBindingSource.ResetBindings(False)
            ' Index 0 is the first set in GradeSets and cannot be removed from here.
            cmdRemoveSet.Enabled = cmbGradeSet.SelectedIndex > 0
        Catch myex As Exception
            ExceptionHandler("cmbGradeSet_Click", myex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Proposes the current date and time as the name. Current edits are stored before AddSet; only
    ''' on success are the sets reloaded and the new set selected, which rebinds the grades through
    ''' SelectedIndexChanged.
    ''' </summary>
    Private Sub cmdAddSet_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdAddSet.Click
        Try
            Dim name As String = CStr(Now)
            name = InputBox("Please enter the name for this set", "Grading", name)
            GradeParams.StoreParameters()
            If GradeParams.AddSet(name) Then
                GradeParams.RestoreSets()
                LoadGradeSets(name)
                cmdRemoveSet.Enabled = cmbGradeSet.SelectedIndex > 0
            End If
        Catch myex As Exception
            ExceptionHandler("cmdAddSet_Click", myex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Passes NoHeads through the array conversion and back, so the stored Heads string has the
    ''' form the conversion produces. GradeHeadArr and the head grid are replaced even when no grade
    ''' is selected.
    ''' </summary>
    Private Sub cmdDisableAll_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdDisableAll.Click
        Dim GradeHeadString As String = ""

        GradeHeadArr = GradeParams.GetGradeHeadArrFromStr(NoHeads)
        GradeHeadString = GradeParams.GetGradeHeadStrFromArr(GradeHeadArr)
        If IsNothing(grdGrades.CurrentRow) Then
            gUserMsgBox("Please select a grade first", MsgBoxStyle.OkOnly, "Quasi 97", 0)
        Else
            CType(grdGrades.CurrentRow.DataBoundItem, clsGradeName).Heads = GradeHeadString
        End If
        ClsGradeNameBindingSource.ResetBindings(False)
        grdHdSelect.DataSource = GradeHeadArr
        DGVRebind(grdHdSelect)
    End Sub

    ''' <summary>
    ''' Mirrors cmdDisableAll with AllHeads, but refreshes grdGrades with DGVRebind instead of
    ''' resetting the binding source.
    ''' </summary>
    Private Sub cmdEnableAll_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdEnableAll.Click
        Dim GradeHeadString As String = ""

        GradeHeadArr = GradeParams.GetGradeHeadArrFromStr(AllHeads)
        GradeHeadString = GradeParams.GetGradeHeadStrFromArr(GradeHeadArr)
        If IsNothing(grdGrades.CurrentRow) Then
            gUserMsgBox("Please select a grade first", MsgBoxStyle.OkOnly, "Quasi 97", 0)
        Else
            CType(grdGrades.CurrentRow.DataBoundItem, clsGradeName).Heads = GradeHeadString
        End If
        DGVRebind(grdGrades)
        grdHdSelect.DataSource = GradeHeadArr
        DGVRebind(grdHdSelect)
    End Sub

    ''' <summary>
    ''' Removes the selected set, falls back to "_Primary" as the current set, then reloads the sets
    ''' and the combo so the fallback set is selected and bound.
    ''' </summary>
    Private Sub cmdRemoveSet_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdRemoveSet.Click
        Try
            With cmbGradeSet
                GradeParams.RemoveSet(.SelectedItem)
            End With
            GradeParams.CurGradeSet = "_Primary"
            GradeParams.RestoreSets()
            LoadGradeSets()
            cmdRemoveSet.Enabled = cmbGradeSet.SelectedIndex > 0
        Catch myex As Exception
            ExceptionHandler("cmdRemoveSet_Click", myex, ErrModID)
        End Try
    End Sub

    Private Sub frmGrading_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load
        Try
            Dim i As Short
            ' 255 passes give masks of 255 characters each.
            For i = 1 To 255
                AllHeads = AllHeads & "1"
                NoHeads = NoHeads & "0"
            Next

            Left = 0
            Top = 0
            Width = gModMain.ClientWidth
            Height = gModMain.ClientHeight
            grdGrades.AutoGenerateColumns = False
            grdGrading.AutoGenerateColumns = False
            grdHdSelect.AutoGenerateColumns = False
            DoubleBufferedDGV(grdGrades, True)
            DoubleBufferedDGV(grdGrading, True)
            DoubleBufferedDGV(grdHdSelect, True)
            CreateEnumDSource(GetType(Result.ResultStats), colStat)
            Dim dtArr As New DataTable()
            dtArr.Columns.Add("Value", GetType(Byte))
            dtArr.Columns.Add("toString", GetType(String))
            ' Operator combo values are array indexes from 0 to UBound(Grading.OperArr), shown as
            ' the matching array text.
            For i = 0 To UBound(Grading.OperArr)
                dtArr.Rows.Add(i, Grading.OperArr(i))
            Next
            colOperator.DataSource = dtArr
            colOperator.ValueMember = "Value"
            colOperator.DisplayMember = "toString"
            ' Setup Test Value Combo Data
            TestLUT.Columns.Add("TestKey")
            TestLUT.Columns.Add("TestID")
            FillTestValueItems(TestLUT, "")
            ' Setup PassColor Combo Data
            Dim passcolorarr As New DataTable
            passcolorarr.Columns.Add("ToString", GetType(String))
            passcolorarr.Columns.Add("Value", GetType(Short))
            ' The values are the PassColor codes handed to QBColorNew in CellFormatting; 7, 12 and
            ' 15 are not offered.
            With passcolorarr.Rows
                .Add("Black", 0)
                .Add("Blue", 1)
                .Add("Green", 2)
                .Add("Cyan", 3)
                .Add("Red", 4)
                .Add("Magenta", 5)
                .Add("Yellow", 6)
                .Add("Gray", 8)
                .Add("Light Blue", 9)
                .Add("Light Green", 10)
                .Add("Light Cyan", 11)
                .Add("Light Magenta", 13)
                .Add("Light Yellow", 14)
            End With
            colColors.DataSource = passcolorarr
            colColors.ValueMember = "Value"
            colColors.DisplayMember = "ToString"
            ' Setup FailCode_hex Combo Data
            Dim hexarr As New DataTable
            hexarr.Columns.Add("Value", GetType(UInt64))
            hexarr.Columns.Add("ToString", GetType(String))
            hexarr.Rows.Clear()
            ' The first entry is zero, shown as "0".
            hexarr.Rows.Add("0", 0)
            Dim v As UInt64 = 1
            ' It is followed by the 64 single-bit values 1, 2, 4 up to 2^63, shown in hex; for
            ' example, i = 4 gives 16, shown as "10".
            For i = 0 To 63
                hexarr.Rows.Add(v, v.ToString("X"))
                v = v << 1
            Next
            colFailCode.DataSource = hexarr
            colFailCode.ValueMember = "Value"
            colFailCode.DisplayMember = "ToString"

            ' Selecting the current set here raises SelectedIndexChanged, which binds that set's
            ' grades.
            LoadGradeSets()

            Try
                ' In its own Try, so a failure while filling tests still lets the menu wiring
                ' below run.
                FillTestValueItems(TestLUT, "")
                colTest.DataSource = TestLUT
                colTest.ValueMember = "TestKey"
                colTest.DisplayMember = "TestID"
            Catch myex As Exception
                ExceptionHandler("Activate", myex, ErrModID)
            End Try
            GridExtend(0) = New clsGridCopyPaste(grdGrades)
            GridExtend(1) = New clsGridCopyPaste(grdGrading)
            GridExtend(2) = New clsGridCopyPaste(grdHdSelect)
            ' Add custom options to the grid right-click menu
            With GridExtend(0)
                Dim item = .CM.Items.Add("Copy Grade", Icon.ToBitmap)
                ' Menu items 2 and 3 lose the helper's delete handler and run this form's insert
                ' and remove grade handlers instead.
                RemoveHandler .CM.Items(2).Click, AddressOf .DeleteToolStripMenuItem_Click
                RemoveHandler .CM.Items(3).Click, AddressOf .DeleteToolStripMenuItem_Click
                AddHandler item.Click, AddressOf Me.btnCopyGrade_ClickEvent
                AddHandler .CM.Items(2).Click, AddressOf Me.btnInsertGrade_ClickEvent
                AddHandler .CM.Items(3).Click, AddressOf Me.btnRemoveGrade_ClickEvent
            End With

            ' Removed again in FormClosing so the closed form no longer receives test updates.
            AddHandler Quasi.QuasiTestsUpdated, AddressOf Me.notifytestsupdated

        Catch myex As Exception
            ExceptionHandler("Load", myex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Reacts only to added tests: it refills the test lookup and reruns CurrentCellChanged to
    ''' refresh the criteria grid. Removals are ignored.
    ''' </summary>
    Private Sub notifytestsupdated(ByVal TestKeyRemoving As String,
                                   ByRef ModulesAffected As Object,
                                   ByRef SubTestCol As Object)
        ' Event handler for changes to the test list, either by adding or deleting
        ' TestKeyRemoving contains the test we are deleting; empty indicates a new test is coming in
        Try
            If TestKeyRemoving = "" Then
                FillTestValueItems(TestLUT, "")
                grdGrades_CurrentCellChanged(grdGrades, New System.EventArgs)
            End If
        Catch myex As Exception
            ExceptionHandler("NotifyTestsUpdate", myex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the combo from the 1-based GradeSets collection and selects setname, or CurGradeSet
    ''' when none is given. curindex starts at 0, so an unmatched name selects the first set.
    ''' </summary>
    Private Sub LoadGradeSets(Optional ByVal setname As String = "")
        Dim i As Short
        Dim curindex As Short = 0
        If setname = "" Then setname = GradeParams.CurGradeSet
        cmbGradeSet.Items.Clear()
        With GradeParams.GradeSets
            For i = 1 To .Count
                cmbGradeSet.Items.Add(.Item(i))
                If setname = .Item(i) Then
                    curindex = i - 1
                End If
            Next
        End With
        If curindex >= 0 Then cmbGradeSet.SelectedIndex = curindex
    End Sub

    ''' <summary>
    ''' Unsubscribes from test updates and saves the current set's grades.
    ''' </summary>
    Private Sub frmGrading_FormClosing(ByVal eventSender As Object,
                                       ByVal eventArgs As FormClosingEventArgs) Handles MyBase.FormClosing
        RemoveHandler Quasi.QuasiTestsUpdated, AddressOf Me.notifytestsupdated
        GradeParams.StoreParameters()
    End Sub

    ''' <summary>
    ''' Handling the event keeps the grid from showing its default data error dialog; the message is
    ''' read and discarded.
    ''' </summary>
    Private Sub grdGrading_DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs) Handles grdGrading.DataError
        Dim s As String = e.Exception.Message
    End Sub


    ''' <summary>
    ''' Rebuilds the item list of a dgvEditControl editor from the result values of the test named
    ''' in the current criterion.
    ''' </summary>
    Private Sub grdGrading_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles grdGrading.EditingControlShowing
        Try
            If TypeOf e.Control Is dgvEditControl Then
                Dim ComboBox As dgvEditControl = e.Control
                ComboBox.Items.Clear()
                Try
                    Dim testname As clsGradeCriterion = grdGrading.CurrentRow.DataBoundItem
                    If testname Is Nothing Then Exit Sub
                    ' With an empty TestKey the list is emptied rather than refilled.
                    If testname.TestKey <> "" Then
                        FillResultValueItems(SCResults, testname.TestKey, True, True)
                    Else
                        SCResults.Clear()
                    End If
                    ComboBox.Items.AddRange(SCResults.ToArray)
                Catch myex As Exception
                    ExceptionHandler("grdGrading_Edit ", myex, ErrModID)
                End Try
            End If
        Catch myex As Exception
            ExceptionHandler("grdGrading_Edit ", myex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' After each head cell edit, the whole GradeHeadArr is converted back into the current grade's
    ''' Heads string.
    ''' </summary>
    Private Sub grdHdSelect_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles grdHdSelect.CellEndEdit
        Try
            Dim GradeHeadString As String = GradeParams.GetGradeHeadStrFromArr(GradeHeadArr)
            CType(grdGrades.CurrentRow.DataBoundItem, clsGradeName).Heads = GradeHeadString
        Catch myex As Exception
            ExceptionHandler("grdHdSelect", myex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Colours column 3 with the row grade's PassColor. Codes 0 to 6, 8, 9 and 13 get white text,
    ''' all others black; for example, 14 shows black text on QBColorNew(14). Selection swaps the
    ''' two colours so a selected cell shows them inverted.
    ''' </summary>
    Private Sub grdGrades_CellFormatting(ByVal sender As Object,
                                         ByVal e As DataGridViewCellFormattingEventArgs) Handles grdGrades.CellFormatting
        If e.ColumnIndex = 3 Then
            Try
                Dim thedg As DataGridView = CType(sender, DataGridView)
                ' Skips rows with no grade behind them, such as the grid's new row.
                If e.RowIndex > GradeParams.GradeList.Count - 1 Then Exit Sub
                Dim passcolor As Short = GradeParams.GradeList(e.RowIndex).PassColor
                e.CellStyle.BackColor = QBColorNew(passcolor)
                Select Case passcolor
                    Case 0 To 6, 8, 9, 13
                        e.CellStyle.ForeColor = Color.White
                    Case Else
                        e.CellStyle.ForeColor = Color.Black
                End Select
                e.CellStyle.SelectionBackColor = e.CellStyle.ForeColor
                e.CellStyle.SelectionForeColor = e.CellStyle.BackColor
            Catch myex As Exception
                ExceptionHandler("CellFormatting", myex, ErrModID)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Binds the current grade's criteria and head mask to the two lower grids.
    ''' </summary>
    Private Sub grdGrades_CurrentCellChanged(ByVal sender As Object, ByVal e As EventArgs) Handles grdGrades.CurrentCellChanged
        If IsNothing(grdGrades.CurrentRow) Then Exit Sub
        If IsNothing(grdGrades.CurrentRow.DataBoundItem) Then
            ClsGradeCriterionBindingSource.DataSource = Nothing
            Exit Sub
        End If
        Try
            Dim Grade As clsGradeName = grdGrades.CurrentRow.DataBoundItem
            Dim itemindex As Short = 0
            If Not IsNothing(grdGrading.CurrentRow) Then
                itemindex = grdGrading.CurrentRow.Index
            End If

            ' If this grade's criteria are already bound, only a refresh is done and the head grid
            ' is not rebuilt.
            If Grade.GradeCriteria Is ClsGradeCriterionBindingSource.DataSource Then
                ClsGradeCriterionBindingSource.ResetBindings(False)
                Exit Sub
            Else
                ClsGradeCriterionBindingSource.DataSource = Grade.GradeCriteria
                ' Keeps the previous criteria row where possible; an empty list gives -1, and the
                ' check below then skips the selection.
                If itemindex > Grade.GradeCriteria.Count - 1 Then itemindex = Grade.GradeCriteria.Count - 1
                grdGrading.Text = "Grade: " & Grade.GradeName
                ClsGradeCriterionBindingSource.ResetBindings(False)
                If itemindex > 0 Then grdGrading.CurrentCell = grdGrading.Rows(itemindex).Cells(1)
            End If
            ' Rebuilds the head table from the grade's Heads string; CellEndEdit later writes it
            ' back.
            GradeHeadArr = GradeParams.GetGradeHeadArrFromStr(Grade.Heads)
            grdHdSelect.DataSource = GradeHeadArr
            grdHdSelect.Text = "Grade: " & Grade.GradeName
            DGVRebind(grdHdSelect)
        Catch myex As Exception
            ExceptionHandler("CurrentCellChanged", myex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Like grdGrading_DataError, it only suppresses the grid's default error dialog.
    ''' </summary>
    Private Sub grdGrades_DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs) Handles grdGrades.DataError
        Dim s As String = e.Exception.Message
    End Sub

    ''' <summary>
    ''' Columns are matched by their DataPropertyName in upper case. A grade name containing "fail"
    ''' in any case, such as "Failsafe", is rejected, and a priority must be numeric; e.Cancel keeps
    ''' the cell in edit.
    ''' </summary>
    Private Sub grdGrades_CellValidating(ByVal sender As Object,
                                         ByVal e As DataGridViewCellValidatingEventArgs) Handles grdGrades.CellValidating
        Dim names As String = grdGrades.Columns(e.ColumnIndex).DataPropertyName.ToUpper
        Select Case names
            Case "GRADENAME"
                Dim s As String = e.FormattedValue.ToString.ToUpper
                If s.Contains("FAIL") Then
                    gUserMsgBox("Grade name cannot contain the word 'Fail'.", MsgBoxStyle.Information, "Quasi 97", 0)
                    e.Cancel = True
                    Exit Sub
                End If
            Case "PRIORITY"
                If Not IsNumeric(e.FormattedValue) Then
                    gUserMsgBox("Priority must be a number.", MsgBoxStyle.Information, "Quasi 97", 0)
                    e.Cancel = True
                End If
        End Select
    End Sub

End Class

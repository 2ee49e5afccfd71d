' A Windows Forms user control edits the settings of a clsSRSweep test object and the list of
' tests, with their chosen results, that the sweep runs. RunTimeInit must run first, because Load
' and every handler read OwnerTest. Load restores the owner's stored parameters into the controls,
' binds the test grid to the owner's TestOrder, and installs MyActivate as the Activate callback,
' which refreshes the caption, the sweep-parameter list and the test combo column. Edits are
' written back to the owner as controls change or lose focus, and most of them re-enable
' cmdRegisterResults, which calls the owner's myRegisterResults. Disposal stores the parameters
' and drops the owner.
Imports Quasi97

Friend Class ucSRSweep
  Inherits Quasi97.ucGenericNoGraph

#Region " Windows Form Designer generated code "

  Private Const ErrModID As String = "ucSRSweep: "

#End Region

  Public WithEvents OwnerTest As clsSRSweep
  ''' <summary>
  ''' Two grid helpers, created in Load: index 0 serves tdbTests and index 1 serves grdResultSelect;
  ''' they are kept for the control's life.
  ''' </summary>
  Private EnhG(1) As clsGridCopyPaste

  ''' <summary>
  ''' Replaces grdTestParam in the base class's parameter area with the given panel and sizes the
  ''' splitter from the panel's laid-out width. With no panel, the base grid is bound to the owner's
  ''' colParameters instead.
  ''' </summary>
  Protected Sub InitDefaultTestForm(Optional ByRef ParamMenu As Panel = Nothing)
    If ParamMenu IsNot Nothing Then
      With MyBase.pnlParamSplit
        .Controls.Remove(grdTestParam)
        MyBase.Controls.Remove(ParamMenu)
        'dock the existing menu
        .Controls.Add(ParamMenu)
        pnlMain.Dock = DockStyle.Fill
        MyBase.pnlParamResultSplit.SplitterDistance = ParamMenu.AutoScrollMinSize.Width
        ParamMenu.Dock = DockStyle.Fill
        .AutoScroll = True
      End With
    Else '--> legacy if everything fails: bind the parameter to the datasource
      MyBase.grdTestParam.DataSource = OwnerTest.colParameters
    End If
  End Sub

  ''' <summary>
  ''' The base call runs first so the base state is ready. The cast throws when the pointer is not a
  ''' clsSRSweep.
  ''' </summary>
  Public Overrides Sub RunTimeInit(ByRef OwnerTestptr As Quasi97.clsQSTTestNET)
    'Call InitTestQuasi in basecode
    MyBase.RunTimeInit(OwnerTestptr)
    OwnerTestKey = OwnerTestptr.Key

    OwnerTest = CType(OwnerTestptr, clsSRSweep)

    ' StatsToHide is set through OwnerTestptr but read back through OwnerTest on the next lines;
    ' both name the same object, so the stat columns refresh with the new setting.
    OwnerTestptr.StatsToHide = qst.OptionsParameters.ExportStatsFromOptions()
    InitDefaultTestForm(Me.pnlParams)
    clsQSTTestNET.RefreshStatColumns(Me.grdStats, OwnerTest.StatsToHide)
  End Sub

  ''' <summary>
  ''' Individual results change the logged columns, so the owner is told to rewrite the log header.
  ''' </summary>
  Private Sub chkIndividualRes_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkIndividualRes.CheckStateChanged
    OwnerTest.IndividualResults = chkIndividualRes.Checked
    OwnerTest.RefreshLogHeader = True
    cmdRegisterResults.Enabled = True
    OwnerTest.ParamChanged = True
  End Sub

  Private Sub cmbSweepParameter_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmbSweepParameter.SelectedIndexChanged
    ' Selection and Leave both copy the combo's text, so text typed without picking a list item is
    ' stored as well.
    OwnerTest.SweepParameter = cmbSweepParameter.Text
  End Sub

  Private Sub cmbSweepParameter_Leave(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmbSweepParameter.Leave
    OwnerTest.SweepParameter = cmbSweepParameter.Text
  End Sub

  Private Sub cmdRegisterResults_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdRegisterResults.Click
    ' The button stays disabled until another edit re-enables it, and it stays disabled when
    ' registering throws.
    cmdRegisterResults.Enabled = False 'disable myself
    Try
      OwnerTest.myRegisterResults()
      TestItemBindingSource.ResetBindings(False)
    Catch ex As Exception
      ExceptionHandler("RegisterResults", ex, ErrModID)
    End Try
  End Sub

  Private Sub cmdRemoveMissing_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdRemoveMissing.Click
    If tdbTests.CurrentRow IsNot Nothing Then
      Try
        ' Drops every result of the current test whose Last is non-zero. The index advances only
        ' when nothing is removed, because RemoveAt shifts later items down: with Last values
        ' [0,3,0,5], items 1 and 3 go and [0,0] is left.
        Dim rsltList As List(Of clsSRSweep.ResultItem) = CType(tdbTests.CurrentRow.DataBoundItem, clsSRSweep.TestItem).TestResults
        Dim rsltIdx As Int16 = 0
        While rsltIdx < rsltList.Count
          If rsltList.Item(rsltIdx).Last <> 0 Then
            rsltList.RemoveAt(rsltIdx)
          Else
            rsltIdx += 1
          End If
        End While
        ResultItemBindingSource.ResetBindings(False)
      Catch exc As Exception
        ExceptionHandler("cmdRemoveMissing", exc, ErrModID)
      End Try
    End If
  End Sub
  ''' <summary>
  ''' Runs on Load and again through the Activate callback. The test table is built by
  ''' RefreshTestList with a list holding the owner's own TestID; a blank row is then added so a
  ''' cell can show an empty choice.
  ''' </summary>
  Public Sub MyActivate()
    Try
      Me.Text = OwnerTest.TestID & "." & OwnerTest.UserName
      FillSweepItems()
      Dim TestTable As New DataTable
      RefreshTestList(TestTable, New List(Of String)({OwnerTest.TestID}))
      TestTable.Rows.Add("", "")
      ColTest.ValueMember = "Key"
      ColTest.DisplayMember = "Value"
      ColTest.DataSource = TestTable
    Catch ex As Exception
      ExceptionHandler("MyActivate", ex, ErrModID)
    End Try
  End Sub
  Private Sub ucSRSweep_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
    ' Parameters are stored before OwnerTest is cleared. Handlers that check OwnerTest for Nothing
    ' then do nothing.
    If OwnerTest IsNot Nothing Then
      OwnerTest.StoreParameters()
      OwnerTest = Nothing
    End If
  End Sub
  Private Sub frmBiasSweep_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load
    Try
      ' Restores first so the values copied below are the stored ones. Checking an option button
      ' raises optSweep_CheckedChanged, which enables the matching text boxes. Changing the check
      ' box raises its handler, which marks the parameters as changed.
      OwnerTest.RestoreParameters()
      txtDiscrete.Text = OwnerTest.DiscreteVals
      txtFrom.Text = CStr(OwnerTest.SweepFrom)
      txtTo.Text = CStr(OwnerTest.SweepTo)
      txtInc.Text = CStr(OwnerTest.SweepInc)
      If OwnerTest.SweepDiscrete = True Then
        _optSweep_1.Checked = True
      Else
        _optSweep_0.Checked = True
      End If
      ' The stress button shows the checked image when any stress item is enabled.
      btnStress.Image = IIf(OwnerTest.Stress.HasEnabledStressItems(), My.Resources.checked, My.Resources.unchecked)
      chkIndividualRes.Checked = OwnerTest.IndividualResults
      cmbSweepParameter.Text = OwnerTest.SweepParameter
      EnhG(0) = New clsGridCopyPaste(tdbTests)
      EnhG(1) = New clsGridCopyPaste(grdResultSelect)
      Me.TestItemBindingSource.DataSource = OwnerTest.TestOrder
      tdbTests.AutoGenerateColumns = False
      Call DoubleBufferedDGV(tdbTests, True)   'make the paint smoother
      grdResultSelect.AutoGenerateColumns = False
      Call DoubleBufferedDGV(grdResultSelect, True)
      Me.Activate = New MethodInvoker(AddressOf MyActivate)
      MyActivate()
    Catch ex As Exception
      ExceptionHandler("Load", ex, ErrModID)
    End Try
  End Sub

  ''' <summary>
  ''' One handler serves both option buttons. It acts only for the button that becomes checked,
  ''' because unchecking the other also raises the event. Option 0 means a From/To/Inc range, and
  ''' option 1 means discrete values.
  ''' </summary>
  Private Sub optSweep_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles _optSweep_0.CheckedChanged, _optSweep_1.CheckedChanged
    If OwnerTest IsNot Nothing Then
      If eventSender.Checked Then
        Try
          If eventSender Is _optSweep_0 Then
            OwnerTest.SweepDiscrete = False
          Else
            OwnerTest.SweepDiscrete = True
          End If
          txtDiscrete.Enabled = OwnerTest.SweepDiscrete
          txtFrom.Enabled = Not (OwnerTest.SweepDiscrete)
          txtInc.Enabled = Not (OwnerTest.SweepDiscrete)
          txtTo.Enabled = Not (OwnerTest.SweepDiscrete)
          cmdRegisterResults.Enabled = True
        Catch ex As Exception
          ExceptionHandler("optsweep_click", ex, ErrModID)
        End Try
      End If
    End If
  End Sub

  Private Sub txtDiscrete_Leave(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles txtDiscrete.Leave
    Try
      OwnerTest.DiscreteVals = txtDiscrete.Text
      ' The text box is reloaded from the owner's property, so it shows the value as the owner
      ' returns it.
      txtDiscrete.Text = OwnerTest.DiscreteVals
      cmdRegisterResults.Enabled = True
    Catch ex As Exception
      ExceptionHandler("txtDiscrete", ex, ErrModID)
    End Try
  End Sub
  Private Sub txtFrom_Leave(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles txtFrom.Leave
    Try
      ' Val reads the leading number and stops at the first other character: "1.5mA" gives 1.5 and
      ' "abc" gives 0. The box is then rewritten with the stored Single. The same holds for Inc
      ' and To.
      OwnerTest.SweepFrom = CSng(Val(txtFrom.Text))
      txtFrom.Text = CStr(OwnerTest.SweepFrom)
      cmdRegisterResults.Enabled = True
    Catch ex As Exception
      ExceptionHandler("txtFrom", ex, ErrModID)
    End Try
  End Sub

  Private Sub txtInc_Leave(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles txtInc.Leave
    Try
      OwnerTest.SweepInc = CSng(Val(txtInc.Text))
      txtInc.Text = CStr(OwnerTest.SweepInc)
      cmdRegisterResults.Enabled = True
    Catch ex As Exception
      ExceptionHandler("txtInc", ex, ErrModID)
    End Try
  End Sub

  Private Sub txtTo_Leave(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles txtTo.Leave
    Try
      OwnerTest.SweepTo = CSng(Val(txtTo.Text))
      txtTo.Text = CStr(OwnerTest.SweepTo)
      cmdRegisterResults.Enabled = True
    Catch ex As Exception
      ExceptionHandler("txtTo", ex, ErrModID)
    End Try
  End Sub

  ''' <summary>Sets the list of available results for a given test</summary>
  Private Sub RefreshRsltTable(ByVal rowIdx As Integer, ByVal TKey As String)
    ' Keys missing from TestListLegacy leave the results grid unchanged. Otherwise the owner adds
    ' that test's results to the row's list, and the grid is rebound to it.
    Try
      If Not qst.QuasiParameters.TestListLegacy.ContainsKey(TKey) Then Exit Sub
      OwnerTest.ComplementResults(OwnerTest.TestOrder.Item(rowIdx).TestResults, TKey)
      ResultItemBindingSource.DataSource = OwnerTest.TestOrder.Item(rowIdx).TestResults
      ResultItemBindingSource.ResetBindings(False)
    Catch ex As Exception
      ExceptionHandler("RefreshRsltTable", ex, ErrModID)
    End Try
  End Sub

  ''' <summary>
  ''' Lists "Read Bias" first, then the external stress items, with disabled ones in brackets.
  ''' Example: a stored "[Heater]" is cut by Mid to "Heater". If Heater is disabled, only "[Heater]"
  ''' is in the list, so no item matches and the text shows "[Heater]", the bracketed entry.
  ''' </summary>
  Public Sub FillSweepItems()
    Try
      Dim i As Quasi97.clsCustomStress = qst.CustomStressParameters
      Dim inx As Int16
      Dim txt As String
      'ditch the existing items
      cmbSweepParameter.Items.Clear()
      cmbSweepParameter.Items.Add("Read Bias")
      For inx = 0 To i.CountStress()
        If i.IsExternal(inx) Then
          If i.IsEnabled(inx) Then
            txt = i.GetName(inx)
          Else
            txt = "[" & i.GetName(inx) & "]"
          End If
          cmbSweepParameter.Items.Add(txt)
        End If
      Next
      If OwnerTest.SweepParameter <> "Read Bias" Then
        If OwnerTest.SweepParameter.StartsWith("[") Then
          OwnerTest.SweepParameter = Mid(OwnerTest.SweepParameter, 2, Len(OwnerTest.SweepParameter) - 2)
        End If
        Dim ItemFound As Boolean = False
        For inx = 0 To cmbSweepParameter.Items.Count - 1
          If OwnerTest.SweepParameter = cmbSweepParameter.Items.Item(inx) Then
            ItemFound = True
            Exit For
          End If
        Next
        If Not ItemFound Then
          cmbSweepParameter.Text = "[" + OwnerTest.SweepParameter + "]"
        Else
          cmbSweepParameter.Text = OwnerTest.SweepParameter
        End If
      Else
        cmbSweepParameter.Text = OwnerTest.SweepParameter
      End If
      i = Nothing
    Catch ex As Exception
      ExceptionHandler("FillSweepItems", ex, ErrModID)
    End Try
  End Sub

  ''' <summary>
  ''' Column 0 holds the test choice. Changing it reloads that row's result list before the change
  ''' is flagged.
  ''' </summary>
  Private Sub tdbTests_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles tdbTests.CellValueChanged
    Try
      If tdbTests.CurrentRow Is Nothing Then
        Exit Sub
      End If
      If e.ColumnIndex = 0 Then
        RefreshRsltTable(e.RowIndex, CStr(tdbTests.Rows(e.RowIndex).Cells(e.ColumnIndex).Value))
      End If
      cmdRegisterResults.Enabled = True
      OwnerTest.ParamChanged = True
    Catch ex As Exception
      ExceptionHandler("tdbTests_CellValueChanged", ex, ErrModID)
    End Try
  End Sub

  Private Sub tdbTests_CellValuePushed(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValueEventArgs) Handles tdbTests.CellValuePushed
  End Sub

  ''' <summary>
  ''' The results grid follows the current test row. A row with no bound item, such as the new row,
  ''' clears it.
  ''' </summary>
  Private Sub tdbTests_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tdbTests.CurrentCellChanged
    If Me.tdbTests.CurrentRow IsNot Nothing Then
      Try
        Dim titrow As clsSRSweep.TestItem = CType(Me.tdbTests.CurrentRow.DataBoundItem, clsSRSweep.TestItem)
        If titrow Is Nothing Then
          ResultItemBindingSource.DataSource = Nothing
        Else
          Me.ResultItemBindingSource.DataSource = titrow.TestResults
        End If
      Catch ex As Exception
        ExceptionHandler("tdbTests CurrentCell", ex, ErrModID)
      End Try
    End If
  End Sub

  Private Sub grdResultSelect_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdResultSelect.CellValueChanged
    If Not OwnerTest Is Nothing Then
      cmdRegisterResults.Enabled = True
      OwnerTest.ParamChanged = True
    End If
  End Sub

  Private Sub tdbTests_DataError(sender As Object, e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles tdbTests.DataError, grdResultSelect.DataError
    ' Handling the event keeps both grids from showing their default error dialog for values they
    ' cannot convert.
    e.Cancel = True
  End Sub

  Private Sub grdResultSelect_LostFocus(sender As Object, e As System.EventArgs) Handles grdResultSelect.LostFocus
    ' Commits a pending cell edit when the results grid loses focus, so the change reaches its
    ' bound item.
    grdResultSelect.EndEdit()
  End Sub

  ' Mono's combo cell keeps the chosen test's shown name and shows its value as it is: the test's key
  ' is put in place of the name when the edit ends, and the name is shown for it.
  Private Sub tdbTests_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles tdbTests.CellEndEdit
    Dim r = CType(ColTest.DataSource, DataTable)?.Rows.Cast(Of DataRow).FirstOrDefault(Function(x) e.ColumnIndex = ColTest.Index AndAlso x("Value").Equals(tdbTests(e.ColumnIndex, e.RowIndex).Value))
    If r IsNot Nothing Then tdbTests(e.ColumnIndex, e.RowIndex).Value = r("Key")
  End Sub
  Private Sub tdbTests_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles tdbTests.CellFormatting
    ' Only for the test column: the stored key is shown as its name, and only under Mono, where
    ' Type.GetType("Mono.Runtime") is not Nothing. On Windows the combo column maps key to name
    ' itself.
    Dim r = CType(ColTest.DataSource, DataTable)?.Rows.Cast(Of DataRow).FirstOrDefault(Function(x) e.ColumnIndex = ColTest.Index AndAlso x("Key").Equals(e.Value))
    If r IsNot Nothing AndAlso Type.GetType("Mono.Runtime") IsNot Nothing Then e.Value = r("Value")
  End Sub
  ' Mono's grid adds an item each time its current cell enters the new row and keeps it when the cell
  ' leaves (Windows cancels it): items naming no test are dropped when the focus leaves the grid.
  Private Sub tdbTests_Leave(sender As Object, e As EventArgs) Handles tdbTests.Leave
    tdbTests.CurrentCell = Nothing
    ' Only items with both an empty TestKey and an empty TestID are dropped. The grid rebinds only
    ' when at least one was removed.
    If OwnerTest.TestOrder.RemoveAll(Function(i) i.TestKey = "" AndAlso i.TestID = "") > 0 Then TestItemBindingSource.ResetBindings(False)
  End Sub

  Public Sub tdbtests_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles tdbTests.CurrentCellDirtyStateChanged
  End Sub

  Private Sub OwnerTest_TestSeqChanged() Handles OwnerTest.TestSeqChanged
    ' Raised by the owner when its test sequence changes, so the grid rebinds to TestOrder.
    TestItemBindingSource.ResetBindings(False)
  End Sub

  Private Sub btnStress_Click(sender As System.Object, e As System.EventArgs) Handles btnStress.Click
    ' After ShowForm returns, the icon is worked out again from the current stress items.
    OwnerTest.Stress.ShowForm()
    btnStress.Image = IIf(OwnerTest.Stress.HasEnabledStressItems(), My.Resources.checked, My.Resources.unchecked)
  End Sub
End Class

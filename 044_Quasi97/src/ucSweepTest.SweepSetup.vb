' Sets up the sweep test control: it fills the test combo with sweepable tests and builds the list
' of sweepable parameter names for the chosen test. It fills the grid combo editors and keeps the
' owning test's selected test, sweep axes and graphed result row in step with the UI.
' InternalUpdate is shared with cmbTest_SelectedValueChanged so that rebuilding the combo does not
' look like a user choice. SwItemCPY is rebuilt by FillSweepItems before the selection handler and
' the sweep grid editor read it. On Load, stored parameters are restored, the lists are rebuilt,
' the 3D graph is reset and the stored result row is selected again.
Imports System.Drawing.Drawing2D
Imports Gigasoft.ProEssentials.Enums
Partial Public Class ucSweepTest


    ''' <summary>
    ''' True only while RefreshTestList runs, so that setting cmbTest.SelectedItem there does not
    ''' store parameters or change the owner's Test.
    ''' </summary>
    Private InternalUpdate As Boolean
    ''' <summary>
    ''' Prefix passed to ExceptionHandler to tag where an error came from.
    ''' </summary>
    Private Const ErrModID As String = "ucSweepTest: "

    Public Sub RefreshTestList()
        Dim tstr As String = ""

        ' The flag is cleared after the Try block, so an exception caught inside still leaves it
        ' False.
        InternalUpdate = True
        Try
            Me.cmbTest.Items.Clear()
            Me.cmbTest.DisplayMember = "Value"
            Me.cmbTest.ValueMember = "Key"

            ' The loop index is a Short, so the walk assumes no more than 32767 test entries.
            For idx As Short = 0 To Quasi.TestListLegacy.Values.Count - 1
                With Quasi.TestListLegacy.Values(idx)
                    If Not .TestPtr Is Nothing Then
                        ' For example, FeatureVector 5 (binary 101) is listed and FeatureVector 6
                        ' (binary 110) is skipped.
                        If ((.FeatureVector And &H1&) <> 0&) Then   'Vector Bit for sweepable
                            tstr = .TestID & "." & .UserName
                            ' The Key holds the test key and the Value holds the "TestID.UserName"
                            ' display text; the DisplayMember and ValueMember names above refer to
                            ' these KeyValuePair properties.
                            Dim kvp As KeyValuePair(Of String, String) = New KeyValuePair(Of String, String)(.Key, tstr)
                            cmbTest.Items.Add(kvp)

                            ' Selects the entry matching the owner's current test, so the combo
                            ' opens on it.
                            If .Key = lOwnerTest.Test Then
                                cmbTest.SelectedItem = kvp
                            End If
                        End If
                    End If
                End With
            Next

        Catch ex As Exception
            ExceptionHandler("RefreshTestList ", ex, ErrModID)
        End Try
        InternalUpdate = False

    End Sub
    Private Sub frmSweep_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            lOwnerTest.RestoreParameters()
            ' ResultToGraph is read before the bindings reset and the lists rebuild, because
            ' grdSelResults_CurrentCellChanged overwrites it whenever the current cell changes.
            Dim resrow As Short = lOwnerTest.ResultToGraph
            Me.ResArrayItemBindingSource.ResetBindings(False)
            RefreshTestList()
            RefreshStressBTNs()

            Me.Activate = New MethodInvoker(AddressOf MyActivate)

            'grfData3d initialization
            'coding to make the grfData3d graph reset automatically after design time setting
            With Me.grfdata3d
                ' Setting Points and Subsets to 1 discards any sample data left from design time
                ' before the 3D polygons are rebuilt.
                .PeData.Points = 1  '==>Clear old points if any
                .PeData.Subsets = 1 ' Clear old subsets if any
            End With
            Gigasoft.ProEssentials.Api.PEreconstruct3dpolygons(Me.grfdata3d.PeSpecial.HObject) '==> Recalculate 3D polygons
            Me.grfdata3d.PeFunction.ReinitializeResetImage() ' Reset graph
            Me.grfdata3d.Invalidate() '  Force redraw

            ' The stored row is selected only if it is in range; for example, a resrow of 3 with
            ' three results (last index 2) is ignored.
            If (resrow <= Me.lOwnerTest.ResultsArray.Count - 1) Then Me.grdSelResults.CurrentCell = Me.grdSelResults.Rows(resrow).Cells(0)
        Catch ex As Exception
            ExceptionHandler("ucSweeptest Load ", ex, ErrModID)
        End Try
    End Sub
    Public Sub MyActivate()

    End Sub

    Private Sub RefreshStressBTNs()
        If Me.Visible And Not lOwnerTest Is Nothing Then
            ' Each button shows the checked image when at least one item in its stress set is
            ' enabled; nothing is updated while the control is hidden or has no owner.
            Me.btnStress.Image = IIf(lOwnerTest.Stress.HasEnabledStressItems, My.Resources.checked, My.Resources.unchecked)
            Me.btnPreconditioning.Image = IIf(lOwnerTest.PreConditioning.HasEnabledStressItems, My.Resources.checked, My.Resources.unchecked)
        End If

    End Sub

    Private Sub chk2Dplot_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk2Dplot.CheckedChanged
        ' Exactly one of the 2D and 3D graphs is visible, chosen by this flag, and then the plot
        ' refresh handler is invoked directly.
        lOwnerTest.TwoDPlot = Me.chk2Dplot.Checked
        Me.grfdata2d.Visible = lOwnerTest.TwoDPlot
        Me.grfdata3d.Visible = Not lOwnerTest.TwoDPlot
        btnRefreshPlot_Click(Nothing, Nothing)
    End Sub

    Private Sub cmbTest_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTest.SelectedValueChanged
        ' Ignores selection changes made by RefreshTestList.
        If InternalUpdate = True Then Exit Sub
        Try
            ' Parameters are stored before Test changes, so they are saved under the previously
            ' selected test.
            lOwnerTest.StoreParameters()
            Dim Old_value As String = lOwnerTest.Test
            lOwnerTest.Test = CType(cmbTest.SelectedItem, KeyValuePair(Of String, String)).Key
            ' SwItemCPY must be rebuilt for the new test before it supplies the default sweep
            ' parameter below.
            FillSweepItems()
            If Old_value <> lOwnerTest.Test Then

                ' When the test changes, an empty sweep axis gets the first available parameter
                ' with sweeping Off; if SwItemCPY is empty, the indexing throws and the Catch
                ' skips the remaining steps.
                If lOwnerTest.SweepArray(0).GenParameter = "" Then
                    lOwnerTest.SweepArray(0).GenParameter = SwItemCPY(0)
                    lOwnerTest.SweepArray(0).GenSweepOption = clsSweepTest.swArrayItem.SwOption.Off
                End If

                If lOwnerTest.SweepArray(1).GenParameter = "" Then
                    lOwnerTest.SweepArray(1).GenParameter = SwItemCPY(0)
                    lOwnerTest.SweepArray(1).GenSweepOption = clsSweepTest.swArrayItem.SwOption.Off
                End If

                Me.SwArrayItemBindingSource.ResetBindings(False)
            End If
            ' The result selection and its binding are refreshed even when the same test is chosen
            ' again.
            lOwnerTest.SetSelectedResultsArray()

            Me.ResArrayItemBindingSource.ResetBindings(False)
        Catch ex As Exception
            ExceptionHandler("SelectedValueChanged ", ex, ErrModID)
        End Try
    End Sub


    ''' <summary>
    ''' Handling DataError stops DataGridView from showing its default error dialog.
    ''' </summary>
    Private Sub grdSweep_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles grdSweep.DataError
        Dim msg As String = e.Exception.Message
    End Sub

    Private Sub grdSelResults_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdSelResults.CurrentCellChanged
        ' Records the row the user moved to as the result to graph, narrowed to Short.
        If grdSelResults.CurrentCell IsNot Nothing AndAlso lOwnerTest IsNot Nothing Then lOwnerTest.ResultToGraph = CType(grdSelResults.CurrentCell.RowIndex, Short)
    End Sub

    Private Sub grdSelResults_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles grdSelResults.DataError
        Dim msg As String = e.Exception.Message
    End Sub

    Private Sub grdSweep_EditingControlShowing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles grdSweep.EditingControlShowing
        Try
            ' The list is rebuilt each time an editor opens, so it reflects the current test and
            ' the current stress enable state.
            If (TypeOf e.Control Is dgvEditControl) Then
                FillSweepItems()
                Dim ecb As dgvEditControl = CType(e.Control, dgvEditControl)
                ecb.Items.Clear()
                ecb.Items.AddRange(SwItemCPY.ToArray)
            End If

        Catch ex As Exception
            ExceptionHandler("EditControlShowing ", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Builds SwItemCPY in this order: the test's own sweepable parameters, then the optional Read
    ''' Bias and Set Register items from feature bits 2 and 4, then external custom stresses. It
    ''' then reconciles both sweep axes' GenParameter with that list.
    ''' </summary>
    Public Sub FillSweepItems()
        Try
            SwItemCPY.Clear()
            ' An unknown test key makes this lookup fail, and the outer Catch reports it with an
            ' empty list.
            Dim tst As TestShell = Quasi.TestListLegacy(lOwnerTest.Test)


            ' .NET tests are walked zero-based and filtered by their Sweep flag; legacy tests
            ' expose a ready list that is walked one-based.
            If tst.NETOBJ Then
                'this is a new test
                Dim tstnet As clsQSTTestNET = CType(tst.TestPtr, clsQSTTestNET)
                For i As Integer = 0 To tstnet.colParameters.Count - 1
                    If tstnet.colParameters(i).Sweep Then
                        SwItemCPY.Add(tstnet.colParameters(i).Parameter)
                    End If
                Next
            Else
                ' This inner Try lets the feature-bit and stress items below still be added when
                ' the legacy list fails.
                Try 'this is a legacy test
                    If Not tst.TestPtr Is Nothing Then
                        Dim cnt As Integer = tst.TestPtr.colParametersForSweepTest.count
                        For i As Integer = 1 To cnt
                            SwItemCPY.Add(tst.TestPtr.colParametersForSweepTest(i))
                        Next
                    End If
                Catch ex As Exception
                    ExceptionHandler("EditControlShowing ", ex, ErrModID)
                End Try
            End If

            'add read_bias
            Dim FV As Integer = tst.FeatureVector
            ' For example, FV = 7 adds both Read Bias and Set Register, while FV = 1 adds neither.
            If (FV And &H2&) = &H2& Then SwItemCPY.Add("Read Bias (mA)")


            'add set_register
            If (FV And &H4&) = &H4& Then SwItemCPY.Add("Set Register (Addr,Val)")

            'retrieve and add external stress signals from clsStress global object
            For i As Short = 0 To CustomStress.CountStress()
                ' The loop runs from 0 to CountStress() inclusive; a disabled external stress is
                ' still listed but wrapped in brackets.
                If CustomStress.IsExternal(i) Then   'scan only external stresses
                    If CustomStress.Enabled(i) Then
                        SwItemCPY.Add(CustomStress.GetName(i))
                    Else
                        SwItemCPY.Add("[" & CustomStress.GetName(i) & "]")
                    End If
                End If
            Next

            ' Runs once for each of the two sweep axes. A bracketed name goes through
            ' ClearBrackets with True, and a name that then has no exact, case-sensitive match in
            ' SwItemCPY goes through ClearBrackets again with False.
            For par_idx As Integer = 0 To 1
                Dim lPar As String
                If lOwnerTest.SweepArray(par_idx).GenParameter.StartsWith("[") Then
                    With lOwnerTest.SweepArray(par_idx) 'strips external signal flag [.]
                        lPar = .GenParameter
                        ClearBrackets(lPar, True)
                        .GenParameter = lPar
                    End With
                End If
                Dim Found As Boolean = False
                For i As Short = 0 To SwItemCPY.Count - 1
                    If lOwnerTest.SweepArray(par_idx).GenParameter = SwItemCPY(i).ToString Then
                        Found = True
                        Exit For
                    End If
                Next
                If Not Found Then
                    With lOwnerTest.SweepArray(par_idx) 'strips external signal flag [.]
                        lPar = .GenParameter
                        ClearBrackets(lPar, False)
                        .GenParameter = lPar
                    End With
                End If
            Next
        Catch ex As Exception
            ExceptionHandler("FillSweepItems ", ex, ErrModID)
        End Try
    End Sub
    Private Sub grdSelResults_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles grdSelResults.EditingControlShowing
        Dim tst As TestShell
        Try
            'fill combo box for result field selection
            If (TypeOf e.Control Is dgvEditControl) Then
                Dim ecb As dgvEditControl = CType(e.Control, dgvEditControl)
                ' Leaves the editor's list unchanged when the selected test key is not in the test
                ' list.
                If Not Quasi.TestListLegacy.ContainsKey(lOwnerTest.Test) Then Exit Sub
                tst = Quasi.TestListLegacy(lOwnerTest.Test)

                'List of result columns of the selected test
                RsltItemsCPY.Clear()
                If Not tst.TestPtr Is Nothing Then
                    If tst.NETOBJ Then
                        Dim tstnet As clsQSTTestNET = DirectCast(tst.TestPtr, clsQSTTestNET)
                        ' .NET result names are zero-based and legacy ones are one-based, matching
                        ' the two parameter branches in FillSweepItems.
                        For i As Short = 0 To tstnet.colResultNames.Count - 1
                            RsltItemsCPY.Add(tstnet.colResultNames(i).ResultID)
                        Next
                    Else
                        For i As Short = 1 To tst.TestPtr.colResultNames.count
                            RsltItemsCPY.Add(tst.TestPtr.colResultNames(i).ResultID)
                        Next
                    End If
                End If
                ' Runs even when TestPtr is Nothing, leaving the editor with an empty list.
                ecb.Items.Clear()
                ecb.Items.AddRange(RsltItemsCPY.ToArray)
                ecb = Nothing
            End If

        Catch ex As Exception
            ExceptionHandler("grdSelResults ", ex, ErrModID)
        End Try
    End Sub

    Public Sub PickResult(ByVal rsidx As Short) Implements iQSTUserControl.PickResult
        ' Wraps the single index in an Integer array for DisplayResults.
        DisplayResults({CInt(rsidx)})
    End Sub

    Private Sub grfdata2d_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles grfdata2d.Paint
        ' Records that the graph has repainted; the 3D handler below sets the same flag.
        grfDataRefreshed = True
    End Sub

    Private Sub grfdata3d_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles grfdata3d.Paint
        grfDataRefreshed = True
    End Sub

    Private Sub grdSelResults_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdSelResults.CellContentClick

    End Sub

    Private Sub btnRefreshPlot_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRefreshPlot.Click

    End Sub
End Class

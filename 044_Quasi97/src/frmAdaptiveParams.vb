' Lets the user edit adaptive normalization parameters and variables in two grids (grdNorm and
' grdVariable), each bound through a BindingSource to a list held by NormParams. The add and
' remove buttons change whichever list a BindingSource currently points at, then reset its
' bindings so the grid re-reads it. Load syncs the checkboxes with OptParams, builds the drop-down
' column sources, rewrites stress parameter names, binds the grids and subscribes to
' Quasi.QuasiTestsUpdated. Closing unsubscribes and then calls StoreParameters, ResetAdaptivevars
' and RegisterAdaptResults in that order. Cell drop-downs are refilled each time editing starts,
' from the test key of the current row.
Option Explicit On
Partial Public Class frmAdaptiveParams
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Prefix passed to ExceptionHandler so that reported errors name this form.
    ''' </summary>
    Dim ErrModId As String = "frmAdaptiveParams: "

    Private Sub btnAddResult_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnAddResult.Click
        ' DataSource is late bound, so add and removeat act on the list the source holds now,
        ' which is AdaptiveParams or DependentParams depending on chkShowDependencies.
        Dim NewParam As New clsNormalization.AdaptParam
        AdaptParamBindingSource.DataSource.add(NewParam)
        AdaptParamBindingSource.ResetBindings(False)
    End Sub

    Private Sub btnClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
    Private Sub btnAddVariable_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnAddVariable.Click
        Dim NewVar As New clsNormalization.AdaptVar
        AdaptVarBindingSource.DataSource.add(NewVar)
        AdaptVarBindingSource.ResetBindings(False)
    End Sub
    Private Sub btnRemoveResult_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnRemoveResult.Click
        ' When the grid has no current cell, reading RowIndex throws and the index falls back to
        ' 0, so the first row is removed.
        Dim i As Short
        Try
            i = CShort(grdNorm.CurrentCell.RowIndex)
        Catch ex As Exception
            i = 0
        End Try
        ' The count check stops removeat(0) from being called on an empty list.
        If AdaptParamBindingSource.DataSource.count > 0 Then

            AdaptParamBindingSource.DataSource.removeat(i)
        End If

        AdaptParamBindingSource.ResetBindings(False)
    End Sub

    Private Sub btnRemoveVariable_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnRemoveVariable.Click
        Dim i As Short
        Try
            i = CShort(grdVariable.CurrentCell.RowIndex)
        Catch ex As Exception
            i = 0
        End Try
        If AdaptVarBindingSource.DataSource.count > 0 Then
            AdaptVarBindingSource.DataSource.removeat(i)
        End If
        AdaptVarBindingSource.ResetBindings(False)
    End Sub

    Private Sub chkAdaptiveParameters_checkedchanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAdaptiveParameters.CheckedChanged
        ' Each toggle writes straight to OptParams. Setting Checked during Load can raise this
        ' handler, which writes back the value that was just read.
        OptParams.AdaptiveParameters = chkAdaptiveParameters.Checked
    End Sub

    Private Sub chkReuseAdaptiveParams_checkedchanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkReuseAdaptiveParams.CheckedChanged
        OptParams.AdaptiveEngReuseExisting = chkReuseAdaptiveParams.Checked
    End Sub

    Private Sub chkShowDependencies_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkShowDependencies.CheckedChanged
        ' Points both grids at the dependency lists or at the adaptive lists. The add and remove
        ' buttons then work on whichever pair is shown.
        If chkShowDependencies.Checked Then
            AdaptVarBindingSource.DataSource = NormParams.DependencyVars
            AdaptVarBindingSource.ResetBindings(False)
            AdaptParamBindingSource.DataSource = NormParams.DependentParams
            AdaptParamBindingSource.ResetBindings(False)
        Else
            AdaptVarBindingSource.DataSource = NormParams.AdaptiveVars
            AdaptVarBindingSource.ResetBindings(False)

            AdaptParamBindingSource.DataSource = NormParams.AdaptiveParams
            AdaptParamBindingSource.ResetBindings(False)
        End If
    End Sub

    Private Sub frmAdaptiveParams_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
        Try
            ' Turning off column generation before binding keeps only the columns defined in the
            ' designer.
            grdNorm.AutoGenerateColumns = False
            grdVariable.AutoGenerateColumns = False
            DoubleBufferedDGV(grdNorm, True)
            DoubleBufferedDGV(grdVariable, True)
            Me.Left = 0
            Me.Top = 0
            Me.Width = gModMain.ClientWidth
            Me.Height = gModMain.ClientHeight
            ' The dependency view can only be reached when this file exists.
            chkShowDependencies.Visible = IO.File.Exists("c:\Diagnostics.txt")
            chkAdaptiveParameters.Checked = OptParams.AdaptiveParameters
            chkReuseAdaptiveParams.Checked = OptParams.AdaptiveEngReuseExisting
            ' Fills the colStats drop-down from the Result.ResultStats enum.
            CreateEnumDSource(GetType(Result.ResultStats), colStats)
            FillAdaptTestValueItems()
            Dim i As Short = 0
            ' Runs before binding so the grid shows the rewritten ":" names. The ByRef i is used
            ' only as the loop counter.
            ValidateCurrentSelection(i)
            AdaptVarBindingSource.DataSource = NormParams.AdaptiveVars
            AdaptVarBindingSource.ResetBindings(False)

            AdaptParamBindingSource.DataSource = NormParams.AdaptiveParams
            AdaptParamBindingSource.ResetBindings(False)
            FillAdaptTestValueItems()
            ' The handler is added with AddressOf on this instance, so the matching RemoveHandler
            ' in FormClosing detaches it.
            AddHandler Quasi.QuasiTestsUpdated, AddressOf notifytestsupdated
        Catch ex As Exception
            ExceptionHandler("Form_Load ", ex, ErrModId)
        End Try
    End Sub
    Private Sub frmAdaptiveParams_FormClosing(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        RemoveHandler Quasi.QuasiTestsUpdated, AddressOf notifytestsupdated
        ' Stores the edited parameters before the adaptive variables are reset and the results are
        ' registered.
        NormParams.StoreParameters()
        NormParams.ResetAdaptivevars()
        NormParams.RegisterAdaptResults()


    End Sub
    Sub FillParameterItems(ByVal suggestList As ArrayList, ByVal testkey As String)
        ' The caller's list is cleared first, so it holds only what this call adds.
        suggestList.Clear()
        Try

            If Quasi.TestListLegacy.ContainsKey(testkey) Then
                Dim TestPtr As TestShell = Quasi.TestListLegacy.Item(testkey)

                ' For .NET tests, every parameter flagged Adaptive is added from the zero-based
                ' colParameters.
                If TestPtr.NETOBJ Then
                    Dim Nettest As clsQSTTestNET = DirectCast(TestPtr.TestPtr, clsQSTTestNET)
                    For i As Int16 = 0 To CShort(Nettest.colParameters.Count - 1)
                        If Nettest.colParameters.Item(i).Adaptive Then
                            suggestList.Add(Nettest.colParameters.Item(i).Parameter)
                        End If
                    Next
                Else
                    Try


                        ' For legacy tests, parameters are listed only when bit 16 of
                        ' FeatureVector is set and the test has result names.
                        ' colAdaptiveParameters is read with indices 1 through Count. The empty
                        ' Catch discards any failure in these late-bound calls.
                        If (TestPtr.FeatureVector And 16) <> 0 Then

                            If TestPtr.TestPtr.colResultNames.count > 0 Then
                                Dim ParamCount As Int16 = CShort(TestPtr.TestPtr.colAdaptiveParameters.count)
                                For i As Int16 = 1 To ParamCount

                                    suggestList.Add(TestPtr.TestPtr.colAdaptiveParameters(i))
                                Next
                            End If
                        End If
                    Catch
                    End Try
                End If
            End If
        Catch ex As Exception
            ExceptionHandler("FillParameterItems ", ex, ErrModId)
        End Try
        ' External custom stresses are appended whatever the test key, over indices 0 through
        ' CountStress inclusive. A stress named Temp becomes ":Temp" when CustomStress.Item is
        ' true and ":[Temp]" otherwise.
        Try
            Dim i As Int16
            Dim CustomStressCount As Int16 = CustomStress.CountStress
            For i = 0 To CustomStressCount
                If CustomStress.IsExternal(i) Then
                    If CustomStress.Item(i) Then
                        suggestList.Add(":" & CustomStress.GetName(i))
                    Else
                        suggestList.Add(":[" & CustomStress.GetName(i) & "]")
                    End If
                End If
            Next
        Catch ex As Exception
            ExceptionHandler("FillParameterItems2 ", ex, ErrModId)
        End Try


    End Sub
    Public Sub FillAdaptTestValueItems()


        Dim i As Int16
        Dim TestPtr As TestShell

        ' A new DataTable is built on each call and given to colParamTest as its source, so any
        ' earlier list is replaced.
        Dim TestValueList As New DataTable
        TestValueList.Columns.Add("TKey")
        TestValueList.Columns.Add("TUserName")


        Try
            Dim TestRowCollection As DataRowCollection = TestValueList.Rows
            TestRowCollection.Clear()
            ' The leading row with empty key and name gives the combo a blank choice.
            TestRowCollection.Add(New Object() {"", ""})
            For i = 0 To CShort(Quasi.TestListLegacy.Count - 1)
                TestPtr = Quasi.TestListLegacy.Values.Item(i)
                ' Only tests with an object whose FeatureVector has bit 16 set are listed. The
                ' display text is TestID and UserName joined by a dot, e.g. TestID 3 and UserName
                ' Gain give "3.Gain".
                If Not TestPtr.TestPtr Is Nothing AndAlso _
                  (TestPtr.FeatureVector And 16) <> 0 Then

                    TestRowCollection.Add(New Object() {TestPtr.Key, TestPtr.TestID & "." & TestPtr.UserName})

                End If

            Next i
            TestRowCollection = Nothing
        Catch ex As Exception
            ExceptionHandler("filltestvalueitems ", ex, ErrModId)
        End Try

        colParamTest.ValueMember = "TKey"
        colParamTest.DisplayMember = "TUserName"
        colParamTest.DataSource = TestValueList

        Dim TestNameList As New DataTable
        TestNameList.Columns.Add("TKey")
        TestNameList.Columns.Add("TUserName")
        ' colBaseTest gets its own table, filled by FillTestValueItems.
        FillTestValueItems(TestNameList, "")
        colBaseTest.ValueMember = "TKey"
        colBaseTest.DisplayMember = "TUserName"
        colBaseTest.DataSource = TestNameList
    End Sub
    Private Sub ValidateCurrentSelection(ByRef i As Short)
        Dim Param As String
        Dim j As Short
        Dim Found As Boolean
        Dim Prefix As String
        Dim DropDownList As New ArrayList
        ' Only names in the normal (non-dependency) view are rewritten.
        If chkShowDependencies.CheckState = CheckState.Unchecked Then
            Prefix = ":"
            ' Called with an empty key, so the list effectively holds the external stress entries
            ' from FillParameterItems.
            FillParameterItems(DropDownList, "")
            For i = 0 To CShort(NormParams.AdaptiveParams.Count - 1)
                Param = NormParams.AdaptiveParams.Item(i).Param_name

                If Param.Length > Prefix.Length Then
                    ' Applies only to names starting with ":" and longer than it. The prefix and
                    ' any surrounding brackets are stripped to get the bare stress name.
                    If Param.Substring(0, Len(Prefix)) = Prefix Then
                        Param = Param.Substring(Len(Prefix))
                        If Param.StartsWith("[") Then
                            Param = Param.Substring(1, Param.Length - 2)
                        End If
                        ' Found is reset for each parameter, so a match found for one row does not
                        ' carry over to the next.
                        Found = False
                        For j = 0 To DropDownList.Count - 1
                            If Prefix & Param = DropDownList(j) Then
                                Found = True
                            End If
                        Next
                        ' Example: ":[Temp]" becomes ":Temp" when ":Temp" is in the list, i.e.
                        ' Temp is external and Item is true. Otherwise it becomes or stays
                        ' ":[Temp]".
                        If Not Found Then
                            NormParams.AdaptiveParams.Item(i).Param_name = Prefix & "[" & Param & "]"
                        Else
                            NormParams.AdaptiveParams.Item(i).Param_name = Prefix & Param
                        End If
                    End If
                End If
            Next i

        End If
    End Sub
    ''' <summary>
    ''' Handling DataError stops the grid from showing its default error dialog for a bad cell
    ''' value.
    ''' </summary>
    Private Sub grdNorm_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) _
    Handles grdNorm.DataError
        Dim mesage As String
        mesage = e.Exception.Message
    End Sub
    ''' <summary>
    ''' Handling DataError stops the grid from showing its default error dialog for a bad cell
    ''' value.
    ''' </summary>
    Private Sub grdVariable_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) _
    Handles grdVariable.DataError
        Dim mesage As String
        mesage = e.Exception.Message
    End Sub

    Private Sub grdNorm_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) _
    Handles grdNorm.EditingControlShowing
        Try
            Dim ParamList As dgvEditControl
            If TypeOf e.Control Is dgvEditControl Then
                Dim colParamParamList As New ArrayList
                ParamList = DirectCast(e.Control, dgvEditControl)
                ' The drop-down is cleared and refilled each time editing starts, so its items
                ' follow the current row's test. If test_key is empty, the drop-down stays empty
                ' and no stress entries are added.
                ParamList.Items.Clear()
                Try
                    With DirectCast(grdNorm.CurrentRow.DataBoundItem, clsNormalization.AdaptParam)

                        If .test_key <> "" Then
                            FillParameterItems(colParamParamList, .test_key)

                        End If
                    End With

                    ParamList.Items.AddRange(colParamParamList.ToArray)
                Catch ex As Exception
                    ExceptionHandler("grdNorm_edit1 ", ex, ErrModId)

                End Try
                ParamList = Nothing

            End If

        Catch ex As Exception
            ExceptionHandler("grdNorm ", ex, ErrModId)
        End Try

    End Sub

    Private Sub grdVariable_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) _
    Handles grdVariable.EditingControlShowing
        Try
            If TypeOf e.Control Is dgvEditControl Then
                Dim ValueList As dgvEditControl
                ValueList = DirectCast(e.Control, dgvEditControl)
                Dim Items As New ArrayList
                ValueList.Items.Clear()
                Try
                    ' The Var_Char column offers the letters A to Z, which are character codes 65
                    ' to 90.
                    If grdVariable.CurrentCell.OwningColumn.DataPropertyName = "Var_Char" Then
                        Dim ch As Int16
                        For ch = 65 To 90
                            ValueList.Items.Add(Chr(ch))
                        Next

                    Else


                        With DirectCast(grdVariable.CurrentRow.DataBoundItem, clsNormalization.AdaptVar)

                            If .test_key <> "" Then
                                ' Other columns list the result values of the row's test, taken
                                ' from FillResultValueItems.
                                FillResultValueItems(Items, .test_key, True, True)

                            End If
                        End With

                        ValueList.Items.AddRange(Items.ToArray)
                    End If
                Catch ex As Exception
                    ExceptionHandler("grdNorm_edit1 ", ex, ErrModId)
                End Try
                ValueList = Nothing

            End If

        Catch ex As Exception
            ExceptionHandler("grdVariable ", ex, ErrModId)
        End Try

    End Sub
    Private Sub notifytestsupdated(ByVal TestKeyRemoving As String, ByRef ModulesAffected As Object, ByRef SubTestCol As Object)
        Try
            ' The lists are rebuilt only when no test key is being removed. The drop-down sources
            ' are then rebuilt and the variable grid is rebound.
            If TestKeyRemoving = "" Then
                FillAdaptTestValueItems()


                AdaptVarBindingSource.ResetBindings(False)
            End If
        Catch ex As Exception
            ExceptionHandler("NotifyTestsUpdated", ex, ErrModId)
        End Try

    End Sub


End Class

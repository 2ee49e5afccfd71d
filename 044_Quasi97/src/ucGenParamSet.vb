''' <summary>
''' A WinForms user control for viewing and editing the parameter set of an owner test, held in
''' OwnerTest as a clsParameterSet. RunTimeInit must run before Load, because Load reads OwnerTest.
''' Load then restores the owner's parameters and binds its ParamList, VarList and CustomList to
''' three grids, with test-choice combo columns fed from one table of test keys. The owner's result
''' events are queued onto the control's thread with BeginInvoke and end in a rebinding of the
''' grids. When the control is disposed, the owner's parameters are stored and the owner is
''' released.
''' </summary>
Public Class ucGenParamSet
    Implements iQSTUserControl

    ''' <summary>
    ''' Tag that every ExceptionHandler call in this control passes to identify where an error came
    ''' from.
    ''' </summary>
    Const ErrModID As String = "ucGenParamSet"
    ''' <summary>
    ''' WithEvents lets the Handles clauses below attach to whatever owner is assigned, and setting
    ''' the field to Nothing detaches them.
    ''' </summary>
    Public WithEvents OwnerTest As clsParameterSet

    ''' <summary>
    ''' Empty until RunTimeInit copies the owner's Key into it.
    ''' </summary>
    Public Property OwnerTestKey As String = "" Implements iQSTUserControl.OwnerTestKey
    ''' <summary>
    ''' These delegates are built once and handed to BeginInvoke, so owner events run DisplayResults
    ''' and ClearResults on the control's own thread.
    ''' </summary>
    Private ptrDisplayResult As New clsQSTTestNET.dDisplayResult(AddressOf DisplayResults)
    Private ptrClearResults As New clsQSTTestNET.dClearResults(AddressOf ClearResults)

#Region "****** INTERFACE Data Members - INIZIO ***********************************"

    ''' <summary>
    ''' BeginInvoke queues the call and returns at once, so the owner raising ResultsCleared never
    ''' waits on the UI; it needs the control's handle to exist.
    ''' </summary>
    Protected Overridable Sub onClearResults(Optional ByVal DoRefreshMenu As Boolean = False) Handles OwnerTest.ResultsCleared
        Me.BeginInvoke(ptrClearResults, DoRefreshMenu)
    End Sub

    ''' <summary>
    ''' Nothing happens unless DoRefreshMenu is True, and then DisplayResults(Nothing) rebinds the
    ''' grids against the first result.
    ''' </summary>
    Public Sub ClearResults(Optional ByVal DoRefreshMenu As Boolean = False)
        If DoRefreshMenu Then DisplayResults(Nothing)
    End Sub

    ''' <summary>
    ''' NewInfoAvailable is subscribed, but this control shows nothing for it.
    ''' </summary>
    Protected Overridable Sub onDisplayInfo() Handles OwnerTest.NewInfoAvailable
    End Sub

    Protected Overridable Sub onDisplayResults(ByVal rs() As Integer) Handles OwnerTest.NewResultsAvailable
        Me.BeginInvoke(ptrDisplayResult, rs)
    End Sub

    ''' <summary>
    ''' Only element 0 of the list is used; Nothing is turned into a one-element array holding 0, so
    ''' a call with no argument means the first result.
    ''' </summary>
    Public Sub DisplayResults(Optional ByVal rsList() As Integer = Nothing)
        If rsList Is Nothing Then ReDim rsList(0)
        Dim m As Integer = rsList(0) 'The code supports only one active result.
        Dim r As ResultNet
        ' Bindings are reset only when the index exists: with an empty colResults, 0 < 0 is false
        ' and the grids stay as they are.
        If m < OwnerTest.colResults.Count Then
            r = OwnerTest.colResults(m)
            ' ResetBindings(False) makes the grids re-read every item; the False means the item
            ' layout itself has not changed.
            ParamItemBindingSource.ResetBindings(False)
            VarItemBindingSource.ResetBindings(False)
        End If
    End Sub

#End Region

#Region "****** INTERFACE Data Members - FINE *************************************"


#Region "****** Eventi Menu/ToolStrip - INIZIO *********************************"

    ''' <summary>
    ''' A drop is accepted only when it is a List(Of ResultNet) whose first entry comes from another
    ''' setup of the same test, that is, its TestName differs from TestIDandSetup but starts with
    ''' TestID.
    ''' </summary>
    Private Sub grdInfo_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Try
            Dim ar As New List(Of ResultNet)
            ' GetData returns Nothing when the data is not in this list format; the new list
            ' serves only to supply the type.
            ar = e.Data.GetData(ar.GetType)
            If ar IsNot Nothing Then
                ' Only the first entry is checked, and every entry after it is inserted without a
                ' check.
                If ar.Count > 0 AndAlso ar(0).TestName <> OwnerTest.TestIDandSetup AndAlso
                   ar(0).TestName.StartsWith(OwnerTest.TestID) Then
                    For Each r As ResultNet In ar
                        ' Each insert goes to the front, so dropping [a, b] leaves colResults
                        ' starting b, a.
                        OwnerTest.colResults.Insert(0, r)
                        ' AddTestRun gets the count after each insert, e.g. 3 and then 4 when two
                        ' results land on a collection of 2.
                        OwnerTest.AddTestRun(OwnerTest.colResults.Count)
                    Next
                    ' Shows index 0, which after the loop is the last dropped result.
                    DisplayResults()
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub


    Private Sub btnClearResults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        OwnerTest.ClearResults(True)
    End Sub

    Private Sub ShowHideTestParametersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        pnlParamResultSplit.Panel1Collapsed = Not pnlParamResultSplit.Panel1Collapsed
    End Sub

    Private Sub ShowHideInfoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        pnlMain.Panel1Collapsed = Not pnlMain.Panel1Collapsed
    End Sub


    ''' <summary>
    ''' DragEnter always offers Copy, and DragOver then narrows it to None when the data would be
    ''' rejected.
    ''' </summary>
    Private Sub grdInfo_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        e.Effect = DragDropEffects.Copy
    End Sub


    ''' <summary>
    ''' Repeats the acceptance test of grdInfo_DragDrop, so the cursor shows Copy only for data the
    ''' drop would actually insert.
    ''' </summary>
    Private Sub grdInfo_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Try
            Dim ar As New List(Of ResultNet)
            ar = e.Data.GetData(ar.GetType)
            If ar IsNot Nothing AndAlso ar.Count > 0 AndAlso ar(0).TestName <> OwnerTest.TestIDandSetup AndAlso
                ar(0).TestName.StartsWith(OwnerTest.TestID) Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.None
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "****** Eventi Menu/ToolStrip - FINE ***********************************"

#Region "****** Eventi Form - INIZIO ***********************************************"

    ''' <summary>
    ''' Both Disposed handlers run on disposal; the first one stores the parameters and clears
    ''' OwnerTest, so the null check makes the second one skip and the store happens once.
    ''' </summary>
    Private Sub ucGenericTestForm_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If OwnerTest IsNot Nothing Then
            OwnerTest.StoreParameters()
            OwnerTest = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Long and short labels are the same text, and both throw if no owner is attached.
    ''' </summary>
    Public ReadOnly Property LongLabel() As String Implements iQSTUserControl.LongLabel
        Get
            Return OwnerTest.TestIDandSetup
        End Get
    End Property

    Public ReadOnly Property ShortLabel() As String Implements iQSTUserControl.ShortLabel
        Get
            Return OwnerTest.TestIDandSetup
        End Get
    End Property

    Public ReadOnly Property MenuPTR() As UserControl Implements iQSTUserControl.MenuPTR
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' No chart is produced for any size.
    ''' </summary>
    Public Function GetChart(ByVal SizeXmm As Integer, ByVal SizeYmm As Integer) As System.Drawing.Image Implements iQSTUserControl.GetChart
        Return Nothing
    End Function

    ''' <summary>
    ''' Wraps the index in a one-element array, the only shape DisplayResults reads.
    ''' </summary>
    Public Sub PickResult(ByVal rsidx As Short) Implements iQSTUserControl.PickResult
        DisplayResults(New Integer() {rsidx})
    End Sub

    Private Sub onDataError(sender As Object, e As DataGridViewDataErrorEventArgs)
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' This runs alongside grdPTable_DataError for grdPTable. The cast fails for any exception that
    ''' is not ArgumentOutOfRangeException, and ToString fails when ActualValue is Nothing; either
    ''' failure skips the message and reaches the Catch.
    ''' </summary>
    Private Sub onParamError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles _
        grdPTable.DataError
        Dim ex As ArgumentOutOfRangeException
        Try
            ex = e.Exception
            Dim msg As String = " " & ex.ParamName & " " & ex.ActualValue.ToString & " "
            gUserMsgBox(msg, MsgBoxStyle.Information, "Quasi 97", 0)
            e.Cancel = True
        Catch
            e.Cancel = False
        End Try
    End Sub
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' The owner arrives as a clsQSTTestNET and is stored in the clsParameterSet field.
    ''' </summary>
    Public Sub RunTimeInit(ByRef OwnerTestptr As clsQSTTestNET) Implements iQSTUserControl.RunTimeInit
        OwnerTestKey = OwnerTestptr.Key
        OwnerTest = OwnerTestptr



        'showing a DGV while it is bing filled is boring.....
        'reference: https://msdn.microsoft.com/en-us/library/windows/forms/ms171617(v=vs.110).aspx
        DoubleBufferedDGV(grdPTable, True)
        DoubleBufferedDGV(grdCustList, True)
        DoubleBufferedDGV(grdOtherVars, True)

        ' With auto-generation off, binding the lists in Load adds no columns beyond those defined
        ' in the designer.
        grdPTable.AutoGenerateColumns = False
        grdCustList.AutoGenerateColumns = False
        grdOtherVars.AutoGenerateColumns = False

    End Sub

    Private Sub ucQuasiStatic_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If OwnerTest IsNot Nothing Then
            OwnerTest.StoreParameters()
            OwnerTest = Nothing
        End If
    End Sub

#End Region

#Region "****** Eventi Oggetti/Controlli - INIZION *********************************"
    ''' <summary>
    ''' A single table of test keys and IDs, filled for the owner's TestID, feeds both the clTest
    ''' and clTestInVars combo columns.
    ''' </summary>
    Private Sub ucGenParamSet_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim TestValues As New DataTable
            TestValues.Columns.Add("TestKey")
            TestValues.Columns.Add("TestID")
            ' OwnerTest is used here before the null check below, so a missing owner throws and
            ' ends in ExceptionHandler.
            Call FillTestValueItems(TestValues, OwnerTest.TestID)
            TestValues.DefaultView.Sort = "TestID"

            ' Cells store the TestKey and display the TestID.
            clTest.ValueMember = "TestKey"
            clTest.DisplayMember = "TestID"
            clTest.DataSource = TestValues

            If OwnerTest IsNot Nothing Then
                ' Parameters are restored before the lists are bound, so the grids open on the
                ' restored values.
                OwnerTest.RestoreParameters()
                'ma se succede qualcosa in seguito al Restore devo aggiornare la griglia
            End If

            For Each Prm As clsParameterSet.paramItem In OwnerTest.ParamList
                ' A "?" key is turned into "", the value the editing handlers treat as having no
                ' test and so offer no result choices for.
                If Prm.TestKey = "?" Then Prm.TestKey = ""
            Next

            For Each Vr As clsParameterSet.VarItem In OwnerTest.VarList
                If Vr.TestKey = "?" Then Vr.TestKey = ""
            Next

            ParamItemBindingSource.DataSource = OwnerTest.ParamList
            ParamItemBindingSource.ResetBindings(False)

            clTestInVars.ValueMember = "TestKey"
            clTestInVars.DisplayMember = "TestID"
            clTestInVars.DataSource = TestValues

            ' Kept in the enhGrid field so the copy-paste helper for grdOtherVars stays referenced
            ' for the control's lifetime.
            enhGrid = New clsGridCopyPaste(grdOtherVars)

            VarItemBindingSource.DataSource = OwnerTest.VarList
            VarItemBindingSource.ResetBindings(False)
            ImmutParamsBindingSource.DataSource = OwnerTest.CustomList
            ImmutParamsBindingSource.ResetBindings(False)
        Catch ex As Exception
            ExceptionHandler(ErrModID, ex, ErrModID)
        End Try

    End Sub

    Private Sub grdCustList_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles grdCustList.CellEndEdit
        ' Each finished edit in the custom list is passed back to the owner through
        ' RaiseRestoreParams.
        OwnerTest.RaiseRestoreParams()
    End Sub
    Private Sub grdCustList_CellValuePushed(sender As Object, e As DataGridViewCellValueEventArgs) Handles grdCustList.CellValuePushed

    End Sub

    ''' <summary>
    ''' Cancelling suppresses the grid's own error dialog for all three grids.
    ''' </summary>
    Private Sub grdPTable_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles grdPTable.DataError, grdOtherVars.DataError, grdCustList.DataError
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' The shared dgvEditControl list is cleared and rebuilt for the current row each time an
    ''' editor opens. Rows with an empty TestKey get an empty list, and any other row gets the
    ''' choices FillResultValueItems returns for its TestKey.
    ''' </summary>
    Private Sub grdPTable_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles grdPTable.EditingControlShowing
        Try
            If TypeOf e.Control Is dgvEditControl Then
                Dim cb As dgvEditControl = e.Control
                Dim prefs As ArrayList = New ArrayList

                cb.Items.Clear()
                ' The inner Try reports row-level failures under a separate tag from the outer
                ' Try.
                Try
                    Dim ind As clsParameterSet.paramItem = grdPTable.CurrentRow.DataBoundItem
                    If ind.TestKey <> "" Then
                        FillResultValueItems(prefs, ind.TestKey, True, True)
                    End If
                    cb.Items.AddRange(prefs.ToArray())
                Catch ex As Exception
                    ExceptionHandler("grdPtable_Edit1", ex, ErrModID)
                End Try

                cb = Nothing
            End If
        Catch ex As Exception
            ExceptionHandler("grdPtable_Edit2", ex, ErrModID)
        End Try
    End Sub

    Private Sub grdOtherVars_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles grdOtherVars.EditingControlShowing
        Try
            If TypeOf e.Control Is dgvEditControl Then
                Dim cb As dgvEditControl = e.Control
                Dim prefs As ArrayList = New ArrayList

                cb.Items.Clear()
                Try
                    ' The VarName column offers single letters instead of result choices.
                    If grdOtherVars.CurrentCell.OwningColumn.DataPropertyName = "VarName" Then
                        ' 65 through 90 gives 26 letters, and leaving out X leaves 25 choices.
                        For p As Short = AscW("A") To AscW("Z")
                            If p <> AscW("X") Then cb.Items.Add(Chr(p))
                        Next
                    Else
                        Dim ind As clsParameterSet.VarItem = grdOtherVars.CurrentRow.DataBoundItem
                        If ind.TestKey <> "" Then
                            FillResultValueItems(prefs, ind.TestKey, True, True)
                        End If
                        cb.Items.AddRange(prefs.ToArray())
                    End If
                Catch ex As Exception
                    ExceptionHandler("grdOtherVars", ex, ErrModID)
                End Try

                cb = Nothing
            End If
        Catch ex As Exception
            ExceptionHandler("grdOtherVars", ex, ErrModID)
        End Try
    End Sub


    Private Sub grdCustList_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdCustList.CellContentClick

    End Sub

    Private Sub grdCustList_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles grdCustList.EditingControlShowing
        Try
            If TypeOf e.Control Is dgvEditControl Then
                Dim cb As dgvEditControl = e.Control
                Dim prefs As ArrayList = New ArrayList

                cb.Items.Clear()
                Try
                    Dim ind As clsParameterSet.paramItem = grdCustList.CurrentRow.DataBoundItem
                    ' UBound covers the whole keyword array; an empty array has UBound -1 and adds
                    ' nothing.
                    For i As Integer = 0 To UBound(ind.FormulaKeywords)
                        cb.Items.Add(ind.FormulaKeywords(i))
                    Next
                Catch ex As Exception
                    ExceptionHandler("grdCustList_Edit1", ex, ErrModID)
                End Try

                cb = Nothing
            End If
        Catch ex As Exception
            ExceptionHandler("grdCustList_Edit2", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Created in Load and referenced nowhere else in this control.
    ''' </summary>
    Dim enhGrid As clsGridCopyPaste 'grid handler object for copy-paste functionality

    Public Property Activate As System.Windows.Forms.MethodInvoker Implements iQSTUserControl.Activate

    Private Sub grdCustList_RowStateChanged(sender As Object, e As DataGridViewRowStateChangedEventArgs) Handles grdCustList.RowStateChanged

    End Sub
#End Region

#End Region

#End Region


End Class

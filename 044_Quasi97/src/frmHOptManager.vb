' Windows form that shows the hardware option modules held in HOptManager.ModuleList in a grid,
' lets the user reorder, activate or deactivate them, and opens each module's user or diagnostics
' menu. A timer keeps the status column current by turning each module's status bit flags into
' text. The class, instance and function cells are edited through drop-down lists built from two
' XML option catalogues, which LoadAvailOptions must read before any list is built. Row order is
' written back into each item's eOrder, and HOptManager.StoreParameters is called when the form
' closes.
Option Explicit On
Partial Public Class frmHOptManager
	Inherits System.Windows.Forms.Form
	Const ErrModID As String = "frmHOptManager: "
	Dim isiAvailOptions As New Xml.XmlDocument
	Dim usrAvailOptions As New Xml.XmlDocument
	''' <summary>
	''' Class names gathered once at load from both catalogues, kept in catalogue order with
	''' duplicates, and reused for every class name drop-down.
	''' </summary>
	Dim scClassName As New ArrayList
    Dim enhGrid As clsGridCopyPaste

    ''' <summary>
    ''' Turns each module's status bits into eStatus text, with Missing (1) ahead of Failed (2)
    ''' ahead of Suspended (4), then ",Busy" for 16; other bits are ignored. For example 18 gives
    ''' "Failed,Busy", 5 gives "Missing", 8 gives "Active", and any inactive module shows "-".
    ''' </summary>
    Private Sub RefreshStatus(ByRef useLastStat As Boolean)
        Dim ss As String
        Dim sc As clsHardwareOption
        Dim statcode As Short
        Dim imod As Short
        Dim changes As Boolean
        Try
            For imod = 0 To HOptManager.ModuleList.Count - 1
                sc = HOptManager.ModuleList(imod).hPtr
                If sc Is Nothing Then Continue For 'module not yet created maybe due to some error
                ' IIf evaluates both arguments, so LastStatus and CurrentStatus are both read
                ' whatever useLastStat is.
                statcode = CShort(IIf(useLastStat, sc.LastStatus, sc.CurrentStatus))
                If sc.Active Then
                    ss = ""
                    If statcode And 1 Then
                        ss = "Missing"
                    ElseIf statcode And 2 Then
                        ss = "Failed"
                    ElseIf statcode And 4 Then
                        ss = "Suspended"
                    End If
                    If ss = "" Then ss = "Active"
                    If statcode And 16 Then
                        ss = ss & ",Busy"
                    End If
                Else
                    ss = "-"
                End If
                ' The bindings are reset only when some row's text actually changed, so an idle
                ' timer tick leaves the grid alone.
                changes = changes Or (HOptManager.ModuleList(imod).eStatus <> ss)
                HOptManager.ModuleList(imod).eStatus = ss
            Next
            If changes Then ModTableItemBindingSource1.ResetBindings(False)
        Catch ex As Exception
            ExceptionHandler("RefreshStatus", ex, ErrModID)
        End Try
    End Sub
    Private Sub chkPollAll_checkedchanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPollAll.CheckedChanged
        ' CheckState Indeterminate also converts to True here; only Unchecked turns health polling
        ' off.
        HOptManager.CheckHealthEnable = CBool(chkPollAll.CheckState)
    End Sub
    Private Sub cmdActivate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdActivate.Click
        HOptManager.ActivateModules(CShort(grdModules.CurrentRow.Index), False) 'false=service each module once
        RefreshStatus(False)
    End Sub
    Private Sub cmdActivateAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdActivateAll.Click
        ' The current row index is the module's position in ModuleList, because the grid is bound
        ' straight to that list.
        HOptManager.deActivateModule(CShort(grdModules.CurrentRow.Index))
        RefreshStatus(False)
    End Sub
    Private Sub frmHOptManager_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Try
            grdModules.AutoGenerateColumns = False
            Me.Location = New Point(0, 0)
            Me.Width = GModMain.ClientWidth
            Me.Height = GModMain.ClientHeight

            Dim nodes As Xml.XmlNodeList
            ' The health poll checkbox and the poll column are shown only when this marker file
            ' exists.
            Dim DiagnosticsEnabled As Boolean = System.IO.File.Exists("C:\Diagnostics.txt")

            chkPollAll.Visible = DiagnosticsEnabled
            EPollEnableDataGridViewCheckBoxColumn.Visible = DiagnosticsEnabled
            grdModules.DataSource = ModTableItemBindingSource1
            ModTableItemBindingSource1.DataSource = HOptManager.ModuleList
            ModTableItemBindingSource1.ResetBindings(False)
            RefreshStatus(False)

            LoadAvailOptions()

            'Load the Class Names, Instance Names
            scClassName.Clear()
            'Populate the class name list
            nodes = isiAvailOptions.SelectNodes("AddIns/Module[@TestMod!='1']/Classname")
            PopulateVItems(nodes, scClassName, "Classname")
            nodes = usrAvailOptions.SelectNodes("AddIns/Module[@TestMod!='1']/Classname")
            PopulateVItems(nodes, scClassName, "Classname")

            chkPollAll.CheckState = CType(IIf(HOptManager.CheckHealthEnable, CheckState.Checked, CheckState.Unchecked), CheckState)
            Timer1.Enabled = True
            enhGrid = New clsGridCopyPaste(Me.grdModules)
        Catch ex As Exception
            ExceptionHandler("form_load", ex, ErrModID)
        End Try

    End Sub

    ''' <summary>
    ''' Appends the inner text of each node to vitems without clearing it, so the callers clear the
    ''' list first when they need a fresh one.
    ''' </summary>
    Private Sub PopulateVItems(ByRef xmlnodes As Xml.XmlNodeList, ByRef vitems As ArrayList, ByRef Field As String)
        If xmlnodes.Count > 0 Then
            For Each xn As Xml.XmlElement In xmlnodes
                vitems.Add(xn.InnerText)
            Next
        End If
    End Sub

    Private Sub frmHOptManager_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        HOptManager.StoreParameters()
    End Sub

	Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
        ' The timer is stopped while the refresh runs and started again afterwards, so the next
        ' interval is counted from the end of this refresh.
        Timer1.Enabled = False
        RefreshStatus(True)
        Timer1.Enabled = True
    End Sub
	''' <summary>
	''' Replaces both catalogues with fresh documents; a document whose load leaves no first child
	''' is set to Nothing.
	''' </summary>
	Public Sub LoadAvailOptions()
		isiAvailOptions = New Xml.XmlDocument
		isiAvailOptions.Load(AppDataPath & "\ISIopts.xml")
		If isiAvailOptions.FirstChild Is Nothing Then
			isiAvailOptions = Nothing
		End If
		usrAvailOptions = New Xml.XmlDocument
		usrAvailOptions.Load(AppDataPath & "\UserOpts.xml")
		If usrAvailOptions.FirstChild Is Nothing Then
			usrAvailOptions = Nothing
		End If
	End Sub

	''' <summary>
	''' Fills the combo style editor with the list that fits the column being edited; other columns
	''' return early and keep their normal editor.
	''' </summary>
	Private Sub grdModules_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles grdModules.EditingControlShowing
		Dim pl As New ArrayList
		Dim txt As dgvEditControl

		Try
			If grdModules.Columns(grdModules.CurrentCell.ColumnIndex) Is EClassNameDataGridViewTextBoxColumn Then
				pl = scClassName
			ElseIf grdModules.Columns(grdModules.CurrentCell.ColumnIndex) Is EInstanceDataGridViewTextBoxColumn Then
				GetInstancelist(pl)
			ElseIf grdModules.Columns(grdModules.CurrentCell.ColumnIndex) Is EFunctionsDataGridViewTextBoxColumn Then
				getfunctionlist(pl)
			Else
                Exit Sub
            End If
            ' The editor is expected to be a dgvEditControl here; any other control raises an
            ' exception that goes to ExceptionHandler.
            txt = CType(e.Control, dgvEditControl)
			txt.Items.Clear()
			txt.Items.AddRange(pl.ToArray)
			txt.Sorted = True

		Catch ex As Exception
			ExceptionHandler("grdModules_rowcolchange", ex, ErrModID)
		End Try

	End Sub

	Private Sub grdModules_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdModules.CellContentClick
		Dim sc As clsHardwareOption

		Try
            ' The module comes from the row's bound item rather than from ModuleList by index, so
            ' it still matches after the row has been moved.
            sc = (CType(grdModules.CurrentRow.DataBoundItem, clsOptionManager.ModTableItem)).hPtr
            If (e.ColumnIndex = colDiagMenu.Index) Or (e.ColumnIndex = colUserMenu.Index) Then
                If sc.Active = True Then
                    If e.ColumnIndex = colUserMenu.Index Then
                        sc.ShowUserMenu()
                    ElseIf e.ColumnIndex = colDiagMenu.Index Then
                        sc.ShowDiagnostics()
                    End If
                Else
                    RootMsgBox("Selected module is not active", MsgBoxStyle.OkOnly, "Quasi97")
                End If
            End If
        Catch ex As Exception
            ExceptionHandler("cmdUserMenu ", ex, ErrModID)
        End Try

    End Sub

    Private Sub cmdSplashScreen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSplashScreen.Click
        oFrmSplash.Show()
        oFrmSplash.BringToFront()
        oFrmSplash.Activate()
    End Sub

    Private Sub cmdMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMoveUp.Click
        If grdModules.CurrentRow IsNot Nothing Then
            Try
                ' Removes the item and inserts it one place higher, then renumbers eOrder from 0
                ' so it matches list order; row 0 goes back to 0 and nothing moves.
                Dim currentrow As Short = CShort(grdModules.CurrentRow.Index)
                Dim newrow As Short
                Dim mod1 As clsOptionManager.ModTableItem = HOptManager.ModuleList.Item(currentrow)
                HOptManager.ModuleList.RemoveAt(currentrow)
                If currentrow = 0 Then
                    HOptManager.ModuleList.Insert(0, mod1)
                    newrow = 0
                Else
                    newrow = CShort(currentrow - 1)
                    HOptManager.ModuleList.Insert(newrow, mod1)
                End If
                For currentrow = 0 To HOptManager.ModuleList.Count - 1
                    HOptManager.ModuleList.Item(currentrow).eOrder = currentrow
                Next
                ModTableItemBindingSource1.ResetBindings(False)
                ' After ResetBindings the selection is put back on the moved item, so repeated
                ' clicks keep moving the same module.
                grdModules.CurrentCell = grdModules.Rows(newrow).Cells(0)
            Catch ex As Exception
                ExceptionHandler("cmdMoveUP", ex, ErrModID)
            End Try
        End If
    End Sub

    Private Sub cmdMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMoveDown.Click
        If grdModules.CurrentRow IsNot Nothing Then
            Try
                ' After removal the list is one shorter, so with 5 items row 2 is inserted at 3,
                ' while rows 3 and 4 fail the test and are appended at index 4.
                Dim currentrow As Short = CShort(grdModules.CurrentRow.Index)
                Dim newrow As Short
                Dim mod1 As clsOptionManager.ModTableItem = HOptManager.ModuleList.Item(currentrow)
                HOptManager.ModuleList.RemoveAt(currentrow)
                If currentrow < HOptManager.ModuleList.Count - 1 Then
                    newrow = CShort(currentrow + 1)
                    HOptManager.ModuleList.Insert(newrow, mod1)
                Else
                    HOptManager.ModuleList.Add(mod1)
                    newrow = CShort(HOptManager.ModuleList.Count - 1)
                End If
                For currentrow = 0 To HOptManager.ModuleList.Count - 1
                    HOptManager.ModuleList.Item(currentrow).eOrder = currentrow
                Next
                ModTableItemBindingSource1.ResetBindings(False)
                grdModules.CurrentCell = grdModules.Rows(newrow).Cells(0)
            Catch ex As Exception
                ' This handler passes the same tag as cmdMoveUp, so errors from either button are
                ' logged under that name.
                ExceptionHandler("cmdMoveUP", ex, ErrModID)
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Fires as soon as the class name cell changes and commits it at once, so the bound row
    ''' already holds the new class before the instance and function lists are looked up.
    ''' </summary>
    Private Sub dv_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdModules.CurrentCellDirtyStateChanged
        Dim dgv As DataGridView = CType(sender, DataGridView)
        If dgv.Columns(dgv.CurrentCell.ColumnIndex) Is EClassNameDataGridViewTextBoxColumn Then
            If dgv.IsCurrentCellDirty Then dgv.CommitEdit(DataGridViewDataErrorContexts.Commit)
            Dim row As clsOptionManager.ModTableItem = CType(dgv.CurrentRow.DataBoundItem, clsOptionManager.ModTableItem)
            Dim instances As New ArrayList
            GetInstancelist(instances)
            If instances.Count > 0 Then
                ' A new class name resets the row to its first catalogue instance, or "*" when
                ' none is listed.
                row.eInstance = CStr(instances(0))
            Else
                row.eInstance = "*"
            End If
            ' The same list is reused for functions; getfunctionlist clears it first, so instance
            ' entries are not carried over.
            getfunctionlist(instances)
            If instances.Count > 0 Then
                row.eFunctions = CStr(instances(0))
            Else
                row.eFunctions = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Collects the Instance entries of every catalogue module whose Classname equals the current
    ''' row's class, with the first catalogue's entries before the user file's.
    ''' </summary>
    Private Sub GetInstancelist(ByRef SCInstances As ArrayList)
        SCInstances.Clear()
        Dim nodes As Xml.XmlNodeList
        Dim eClassName As String = CType(grdModules.CurrentRow.DataBoundItem, clsOptionManager.ModTableItem).eClassName
        ' The class name is placed straight into the XPath string.
        nodes = isiAvailOptions.SelectNodes("AddIns/Module[Classname='" & eClassName & "']/Instance")
        PopulateVItems(nodes, SCInstances, "Instance")
        nodes = usrAvailOptions.SelectNodes("AddIns/Module[Classname='" & eClassName & "']/Instance")
        PopulateVItems(nodes, SCInstances, "Instance")
    End Sub

    ''' <summary>
    ''' Works like GetInstancelist but collects Function entries; the list is passed ByVal, yet it
    ''' is filled in place because ArrayList is a reference type.
    ''' </summary>
    Private Sub getfunctionlist(ByVal SCFunctions As ArrayList)
        SCFunctions.Clear()
        Dim nodes As Xml.XmlNodeList
        Dim eClassName As String = CType(grdModules.CurrentRow.DataBoundItem, clsOptionManager.ModTableItem).eClassName
        nodes = isiAvailOptions.SelectNodes("AddIns/Module[Classname='" & eClassName & "']/Function")
        PopulateVItems(nodes, SCFunctions, "Function")
        nodes = usrAvailOptions.SelectNodes("AddIns/Module[Classname='" & eClassName & "']/Function")
        PopulateVItems(nodes, SCFunctions, "Function")
    End Sub

End Class

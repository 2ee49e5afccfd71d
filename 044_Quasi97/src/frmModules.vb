Option Strict On
Option Explicit On
Option Compare Binary

Imports System.Xml
Imports System.ComponentModel

Friend Class frmModules

    'velvovo options from ISIopts.xml
    Private velvovoAvailOptions As New XmlDocument
    'user options from UserOpts.xml
    Private usrAvailOptions As New XmlDocument
    Private Const ErrModID As String = "frmModules: "
    Private scAutoComplete As New ArrayList

    Private EnhGr As clsGridCopyPaste

    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        DoubleBufferedDGV(grdModules, True)
        grdModules.AutoGenerateColumns = False
    End Sub

    Private Sub LoadAvailOptions()
        Try
            velvovoAvailOptions = New XmlDocument
            ' If any load throws, the later steps are skipped and scAutoComplete keeps its
            ' previous contents.
            velvovoAvailOptions.Load(AppDataPath & "\ISIopts.xml")
            If velvovoAvailOptions.FirstChild Is Nothing Then velvovoAvailOptions = Nothing
            'Load user options
            usrAvailOptions = New XmlDocument
            usrAvailOptions.Load(AppDataPath & "\UserOpts.xml")
            If usrAvailOptions.FirstChild Is Nothing Then usrAvailOptions = Nothing

            FillAvailModulesItems()

        Catch ex As Exception
            ExceptionHandler("LoadAvailOptions", ex, ErrModID)
        End Try
    End Sub
    'adds the inner text of every element in xmlnodes to the vitems arraylist
    Private Sub PopulateVItems(ByRef xmlnodes As XmlNodeList, ByRef vitems As ArrayList, ByRef Field As String)
        Dim xElement As XmlElement
        If xmlnodes.Count > 0 Then
            For Each xElement In xmlnodes
                vitems.Add(xElement.InnerText)
            Next
        End If
    End Sub
    'extracts the class names of the test modules from isiavailoptions and usravailoptions into the autocomplete list
    Public Sub FillAvailModulesItems()
        'we need the Add-Ins names of available test modules 
        scAutoComplete.Clear()
        '1) from velvovo options
        Dim xnodes As XmlNodeList = velvovoAvailOptions.SelectNodes("AddIns/Module[@TestMod='1']/Classname")
        PopulateVItems(xnodes, scAutoComplete, "Classname")
        '2) from user options
        xnodes = usrAvailOptions.SelectNodes("AddIns/Module[@TestMod='1']/Classname")
        PopulateVItems(xnodes, scAutoComplete, "Classname")
        ' Sorted once both files are read, so names from the two sources are merged in order. A
        ' name found in both files stays twice.
        scAutoComplete.Sort()
    End Sub

    Private Sub frmModules_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        LoadAvailOptions()
        Mods.RestoreParameters()
        ' The grid edits Mods.lstAddIns directly, after RestoreParameters has reloaded it.
        LAddInBindingSource.DataSource = Mods.lstAddIns
        EnhGr = New clsGridCopyPaste(grdModules)
    End Sub

    Private Sub frmModules_FormClosing(ByVal eventSender As Object, ByVal eventArgs As FormClosingEventArgs) Handles Me.FormClosing
        ' Duplicates are removed first so the saved and activated list is the cleaned one.
        RemoveDuplicates()
        Mods.StoreParameters()
        Mods.ActivateModules()
        gModMain.EnableUIComponents(clsSubModMain.eUIComp.Modules, True)
    End Sub
    'sorts the LAddIn list and removes eventual duplicates
    Private Sub RemoveDuplicates()
        Dim n As Short
        Dim removed As Boolean
        Try
            'sort the list first before looking for duplicates
            Mods.lstAddIns.Sort(Function(a, b) StrComp(a.ClassName, b.ClassName, CompareMethod.Text))
            n = 0 'start from first element 
            ' Count is read on every pass because the list shrinks as entries are removed.
            While n < Mods.lstAddIns.Count
                ' Only adjacent entries are compared, so this relies on the sort above. Blank
                ' names are dropped too. RemoveAt shifts the next entry into n, so it is checked
                ' against the same predecessor.
                If Mods.lstAddIns(n).ClassName = "" OrElse (n > 0 AndAlso Mods.lstAddIns(n).ClassName.ToUpper = Mods.lstAddIns(n - 1).ClassName.ToUpper) Then 'we found a dup or null module
                    removed = True
                    Mods.lstAddIns.RemoveAt(n)
                    'do not increment n
                Else
                    n += 1S
                End If
            End While
            If removed Then
                grdModules.Refresh()
                gUserMsgBox("Duplicate entries found and have been deleted.", MsgBoxStyle.OkOnly, "Quasi 97", 0)
            End If
        Catch ex As Exception
            ExceptionHandler("frmModules:RemoveDuplicates", ex, ErrModID)
        End Try
    End Sub

    Private Sub ShowDescription()
        ' The new-row placeholder has no bound item.
        If grdModules.CurrentRow Is Nothing OrElse grdModules.CurrentRow.DataBoundItem Is Nothing Then Exit Sub
        Try
            Dim sModname As String = CType(grdModules.CurrentRow.DataBoundItem, clsModules.lAddIn).ClassName
            Dim xnodes As XmlNodeList = velvovoAvailOptions.SelectNodes("AddIns/Module[Classname='" & sModname & "']")
            ' The user file is searched only when the velvovo options have no match, so the
            ' velvovo description wins.
            If xnodes.Count = 0 Then xnodes = usrAvailOptions.SelectNodes("AddIns/Module[Classname='" & sModname & "']")
            If xnodes.Count > 0 Then
                ' InnerText joins the text of all children, so the Classname text appears before
                ' the description.
                lblDescription.Text = xnodes(0).InnerText
            Else
                lblDescription.Text = "N/A"
            End If
        Catch ex As Exception
            ExceptionHandler("ShowDescription: ", ex, ErrModID)
        End Try
    End Sub

    Private Sub grdModules_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdModules.CurrentCellChanged
        ShowDescription()
    End Sub
    'configure the pre typing explorer
    Private Sub grdModules_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles grdModules.EditingControlShowing
        If e.Control Is Nothing OrElse TypeOf e.Control IsNot dgvEditControl Then Exit Sub
        Dim tb As dgvEditControl = CType(CObj(e.Control), dgvEditControl)
        ' The editing control is reused across cells, so its list is rebuilt each time it is
        ' shown.
        tb.Items.Clear()
        tb.Items.AddRange(scAutoComplete.ToArray)
    End Sub

    Private Sub grdModules_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles grdModules.DataError
        ' Cancel suppresses the grid's default error dialog.
        e.Cancel = True
    End Sub
End Class

' Edits a list of bar code entries, each of which carries a head string with one '1' or '0' per
' head. The upper grid is bound to BarCodeParams.BarCodeGrid, and the lower grid is bound to
' HeadArr. When a row is entered, HeadArr is rebuilt from that entry's Heads. HeadArr is written
' back as a string when a head cell is validated or when enable or disable all is clicked.
' Parameters are restored on load and stored on closing.
Option Strict Off
Option Explicit On
Partial Public Class frmBarCodeDefinitions
	Inherits System.Windows.Forms.Form
	Private Const ErrModID As String = "frmBarCodeDefinitions: "
	''' <summary>
	''' Only the first NumberOfHeads characters of AllHeads and NoHeads are read when they are
	''' parsed.
	''' </summary>
	Private Const AllHeads As String = "111111111111111111111111111111111111111111111111111111111111111111" & _
	"111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111" & _
	"111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111"
	Private Const NoHeads As String = "000000000000000000000000000000000000000000000000000000000000000000" & _
	"000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000" & _
	"000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000"

    ''' <summary>
    ''' Holds one row of the head grid; HeadNum receives the head index converted to a string.
    ''' </summary>
    Private Class hdItem
        Public Property HeadNum As String = ""
        Public Property Enable As Boolean
    End Class

    ''' <summary>
    ''' Holds the head list of the currently selected entry and is shared with grdHdSelect as its
    ''' data source.
    ''' </summary>
    Private HeadArr As New System.ComponentModel.BindingList(Of hdItem)

    Private Sub btnClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub cmdDisableAll_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDisableAll.Click
        If grdBarCodes.CurrentRow Is Nothing Then Exit Sub
        Dim HeadStr As String
        ' This is a local copy because GetBarCodeHeadArrFromStr takes its argument ByRef and may
        ' pad it.
        Dim hdStr As String = NoHeads
        GetBarCodeHeadArrFromStr(hdStr)
        ' The result is cut to the head count, so with 4 heads it is "0000".
        HeadStr = GetBarCodeHeadStrFromArr()
        CType(grdBarCodes.CurrentRow.DataBoundItem, BarCodeItem).Heads = HeadStr
        DGVRebind(grdBarCodes)
        DGVRebind(grdHdSelect)
    End Sub

    ''' <summary>
    ''' Short strings are padded with '1', so missing heads default to enabled. For example, with 4
    ''' heads, "10" becomes "1011" and the heads are enabled, disabled, enabled, enabled. The padded
    ''' string goes back to the caller through ByRef.
    ''' </summary>
    Private Sub GetBarCodeHeadArrFromStr(ByRef HeadStr As String)
        Try
            Dim i As Short
            ' The list is cleared first so it ends with exactly NumberOfHeads items. If a later
            ' step throws, the list may be left partly filled.
            HeadArr.Clear()
            Do While Len(HeadStr) < SysParams.NumberOfHeads
                HeadStr = HeadStr & "1"
            Loop
            For i = 0 To SysParams.NumberOfHeads - 1
                HeadArr.Add(New hdItem With {.Enable = CBool(myCDbl(HeadStr.Chars(i))), .HeadNum = i})
            Next
        Catch ex As Exception
            ExceptionHandler("GetBarCodeHeadArr ", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the string in list order, one character per head; an empty list gives "".
    ''' </summary>
    Private Function GetBarCodeHeadStrFromArr() As String
        Dim i As Short

        GetBarCodeHeadStrFromArr = ""
        For i = 0 To HeadArr.Count - 1
            GetBarCodeHeadStrFromArr = GetBarCodeHeadStrFromArr & IIf(HeadArr(i).Enable = True, "1", "0")
        Next i
    End Function

    Private Sub cmdEnableAll_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEnableAll.Click
        If grdBarCodes.CurrentRow Is Nothing Then Exit Sub
        Dim HeadStr As String = ""
        Dim hdStr As String = AllHeads
        GetBarCodeHeadArrFromStr(hdStr)
        HeadStr = GetBarCodeHeadStrFromArr()
        CType(grdBarCodes.CurrentRow.DataBoundItem, BarCodeItem).Heads = HeadStr
        DGVRebind(grdBarCodes)
        DGVRebind(grdHdSelect)
    End Sub

    Private Sub btnAdd_ClickEvent(eventSender As Object, eventArgs As EventArgs) Handles btnAdd.Click
        ' A new entry starts with every head enabled and with setup selection rather than head
        ' selection.
        BarCodeParams.BarCodeGrid.Add(New BarCodeItem With {.SelectHeads = False, .SelectSetup = True, .Heads = AllHeads})
        DGVRebind(grdBarCodes)
    End Sub

    Private Sub btnRemove_ClickEvent(eventSender As Object, eventArgs As EventArgs) Handles btnRemove.Click
        If grdBarCodes.CurrentRow Is Nothing Then Exit Sub
        BarCodeParams.BarCodeGrid.Remove(CType(grdBarCodes.CurrentRow.DataBoundItem, BarCodeItem))
        DGVRebind(grdBarCodes)
    End Sub

    Private Sub frmBarCodeDefinitions_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            Me.Location = New Point(0, 0)
            Me.Width = gModMain.ClientWidth
            Me.Height = gModMain.ClientHeight
            ' Restoring happens before binding so the grid shows the stored entries.
            BarCodeParams.RestoreParameters()
            grdBarCodes.DataSource = BarCodeParams.BarCodeGrid
            grdHdSelect.DataSource = HeadArr
            DGVRebind(grdBarCodes)
        Catch ex As Exception
            ExceptionHandler("frmBarCodeDefinitions: frmLoad", ex, ErrModID)
        End Try
    End Sub

    Private Sub frmBarCodeDefinitions_FormClosing(eventSender As Object, eventArgs As FormClosingEventArgs) Handles MyBase.FormClosing
        'before closing with VK_ESCAPE we need to ensure NO 
        'uncommitted changes are there, otherwise we would loose the last change)
        grdBarCodes.CommitEdit(DataGridViewDataErrorContexts.Commit)
        ' Stores only after the commit above, so the last cell edit is saved.
        BarCodeParams.StoreParameters()
    End Sub

    Private Sub grdBarCodes_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles grdBarCodes.CellValidated
        ' Makes sure values are valid.
        If e Is Nothing Then Exit Sub
        Dim dataGrid1 As BarCodeItem = CType(grdBarCodes.Rows(e.RowIndex).DataBoundItem, BarCodeItem)

        Select Case e.ColumnIndex
            ' If both flags end up set, validating column 2 clears SelectSetup and validating
            ' column 3 clears SelectHeads.
            Case 2 ' mutually exclusive select
                If Not (dataGrid1.SelectSetup And dataGrid1.SelectHeads) Then Exit Sub
                dataGrid1.SelectSetup = False
            Case 3 ' mutually exclusive select
                If (dataGrid1.SelectSetup And dataGrid1.SelectHeads) Then dataGrid1.SelectHeads = False
        End Select
    End Sub

    Private Sub grdBarCodes_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles grdBarCodes.DataError
        ' Handling this event keeps the grid from showing its default error dialog; the message is
        ' read and then dropped.
        Dim strException As String = e.Exception.Message
    End Sub

    Private Sub grdBarCodes_RowEnter(sender As Object, e As DataGridViewCellEventArgs) Handles grdBarCodes.RowEnter
        Dim hdStr As String
        If e Is Nothing OrElse e.RowIndex < 0 Then Exit Sub
        ' The grid is detached while HeadArr is cleared and refilled, then reattached to the new
        ' contents.
        grdHdSelect.DataSource = Nothing
        Dim bci As BarCodeItem = CType(grdBarCodes.Rows(e.RowIndex).DataBoundItem, BarCodeItem)
        hdStr = bci.Heads
        GetBarCodeHeadArrFromStr(hdStr)
        ' Writes the padded string back so the entry's Heads matches the head count.
        bci.Heads = hdStr
        grdHdSelect.DataSource = HeadArr
    End Sub

    Private Sub grdHdSelect_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles grdHdSelect.CellValidated
        If grdBarCodes.CurrentRow Is Nothing Then Exit Sub
        ' Serializes the edited head list back into the selected entry.
        CType(grdBarCodes.CurrentRow.DataBoundItem, BarCodeItem).Heads = GetBarCodeHeadStrFromArr()
    End Sub


End Class

' Lets the user decide, for each module affected by removing a test, whether that module's use of
' the test is removed or moved to another setup of the same test. A caller fills ModulesAffected,
' then calls ShowRemove, which builds one grid row per module and a combo list of destinations. OK
' writes the choices into Quasi.TestsSub, one entry per module in the same order. An empty string
' in TestsSub means remove; any other entry is a setup key. Cancel closes the form and leaves
' TestsSub cleared.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class FrmConfirmRemoveTest

    ''' <summary>
    ''' One row per affected module: column 0 is the display name, and column 1 is the destination
    ''' key ("REMOVE" or a setup's TestKey). The grid is bound to its DefaultView.
    ''' </summary>
    Dim ActionArray As New DataTable

    ''' <summary>
    ''' Indexed from 1. Its order matches the ActionArray rows and the TestsSub entries.
    ''' </summary>
    Public ModulesAffected 'collection containing list of modules

    Private Sub cmdApplyAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdApplyAll.Click
        Try
            Dim CurrentValue As String
            Dim ModCount As Short

            If grdTests.CurrentRow IsNot Nothing Then
                ' Reads the current row's destination key. For example, choosing a setup on row 2
                ' and then Apply All gives every row that setup's key.
                CurrentValue = CType(grdTests.CurrentRow.DataBoundItem, DataRowView).Item(1)
                For ModCount = 0 To ActionArray.Rows.Count - 1
                    ActionArray.Rows(ModCount)(1) = CurrentValue
                Next
            End If
            DGVRebind(grdTests)
        Catch ex As Exception
            ExceptionHandler("cmdApplyAll", ex, "frmConfirmRemoveTest")
        End Try

    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        Me.Close()

    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        ' TestsSub is rebuilt from empty so that its Nth entry pairs with the Nth affected module.
        ClearCollection(Quasi.TestsSub)
        grdTests.Update()
        Dim ModCount As Short

        For ModCount = 1 To ModulesAffected.Count
            ' Row ModCount - 1 holds module ModCount because ShowRemove added the rows in
            ' collection order.
            If ActionArray.Rows(ModCount - 1).Item(1) = "REMOVE" Then
                Quasi.TestsSub.Add("")
            Else
                Quasi.TestsSub.Add(ActionArray.Rows(ModCount - 1).Item(1))
            End If
        Next

        Me.Close()

    End Sub

    Private Sub FrmConfirmRemoveTest_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        'now in the showremove method
    End Sub

    Public Sub ShowRemove(ByRef TestKey As String)
        ' TestsSub is cleared here, so closing through Cancel leaves it empty.
        ClearCollection(Quasi.TestsSub)
        Dim TestCount As Short
        Dim LT As TestShell
        Dim TestName As String
        Dim SetupNo As String

        TestName = Quasi.TestListLegacy(TestKey).TestID
        SetupNo = CStr(Quasi.TestListLegacy(TestKey).Setup)
        lblTestName.Text = TestName & "." & Quasi.TestListLegacy(TestKey).UserName

        'build local datatable
        ActionArray.Columns.Clear()
        ActionArray.Columns.Add("Module", GetType(String))
        ActionArray.Columns.Add("Destination", GetType(String))
        ActionArray.Rows.Clear()
        For TestCount = 1 To ModulesAffected.Count
            ' Keys ending in "_" are looked up so the row shows TestID.UserName. If the lookup
            ' fails, the raw key is shown instead.
            If CStr(ModulesAffected(TestCount)).EndsWith("_") Then
                Try
                    LT = Quasi.TestListLegacy(ModulesAffected(TestCount))
                    'modify for the full key
                    ActionArray.Rows.Add(LT.TestID & "." & LT.UserName, "REMOVE")
                Catch
                    ActionArray.Rows.Add(ModulesAffected(TestCount), "REMOVE")
                End Try
            Else
                ActionArray.Rows.Add(ModulesAffected(TestCount), "REMOVE")
            End If
        Next TestCount

        'getting list of other setups for combo
        Dim SetupList As New DataTable
        SetupList.Columns.Add("TestKey", GetType(String))
        SetupList.Columns.Add("TestName", GetType(String))
        With SetupList.Rows
            .Clear()
            ' "REMOVE" is both the key and the label, so it matches the default destination of
            ' every row.
            .Add("REMOVE", "REMOVE")
            For TestCount = 0 To Quasi.TestListLegacy.Count - 1
                LT = Quasi.TestListLegacy.Values(TestCount)
                ' The list offers only other setups of the same TestID that have a positive setup
                ' number.
                If LT.Setup > 0 And LT.TestID = TestName And LT.Setup <> SetupNo Then
                    .Add(LT.Key, LT.TestID & "." & LT.UserName)
                End If
            Next
        End With

        colDest.DisplayMember = "TestName"
        colDest.ValueMember = "TestKey"
        colDest.DataSource = SetupList
        ' The grid is bound after the combo column has its items, so each row's initial "REMOVE"
        ' value is already in the list.
        grdTests.DataSource = ActionArray.DefaultView
        DGVRebind(grdTests)

    End Sub

End Class

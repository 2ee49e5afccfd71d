''' <summary>
''' Screen of the shell test (registered by Application.Initialize2): picks the test the shell
''' wraps (clsShell.subTestKey) and the channel it runs on (clsShell.Channel); the parameter grid
''' shows the wrapped test's parameters and the result grids the results the shell took over.
''' </summary>
Public Class ucTestShell
    Private Const ErrModID As String = "ucTestShell: "
    Private OwnerTest As clsShell
    Private Loading As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Overrides Sub RunTimeInit(ByRef OwnerTestptr As Quasi97.clsQSTTestNET)
        MyBase.RunTimeInit(OwnerTestptr)
        OwnerTest = CType(OwnerTestptr, clsShell)
        ' The choice panel goes above the parameter grid.
        With pnlParamSplit
            .RowCount = 2
            .RowStyles.Insert(0, New RowStyle(SizeType.Absolute, pnlShell.Height))
            .Controls.Add(grdTestParam, 0, 1)
            .Controls.Add(pnlShell, 0, 0)
        End With
        RefreshChoices()
    End Sub

    ''' <summary>
    ''' Lists the .NET tests of the setup other than the shell itself, and selects the current
    ''' subtest and channel.
    ''' </summary>
    Private Sub RefreshChoices()
        Try
            Loading = True
            Dim dt As New DataTable
            dt.Columns.Add("Key")
            dt.Columns.Add("Name")
            dt.Rows.Add("", "")
            For Each ts As Quasi97.TestShell In QST.QuasiParameters.TestListLegacy.Values
                If ts.NETOBJ AndAlso ts.Key <> OwnerTest.Key Then dt.Rows.Add(ts.Key, ts.TestID & "." & ts.UserName)
            Next
            cmbTest.DisplayMember = "Name"
            cmbTest.ValueMember = "Key"
            cmbTest.DataSource = dt
            cmbTest.SelectedValue = OwnerTest.subTestKey
            cmbChannel.SelectedItem = OwnerTest.Channel
            grdTestParam.DataSource = Nothing
            grdTestParam.DataSource = OwnerTest.colParameters
        Catch ex As Exception
            ExceptionHandler("RefreshChoices", ex, ErrModID)
        Finally
            Loading = False
        End Try
    End Sub

    Private Sub cmbTest_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles cmbTest.SelectionChangeCommitted
        If Loading Then Exit Sub
        OwnerTest.subTestKey = CStr(cmbTest.SelectedValue)
        OwnerTest.StoreParameters()
        grdTestParam.DataSource = Nothing
        grdTestParam.DataSource = OwnerTest.colParameters
    End Sub

    Private Sub cmbChannel_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles cmbChannel.SelectionChangeCommitted
        If Loading Then Exit Sub
        OwnerTest.Channel = CStr(cmbChannel.SelectedItem)
        OwnerTest.StoreParameters()
    End Sub

End Class

' Provides the settings panel for an S8 test and keeps its drop-down lists, denominator box and
' test-order grid tied to the owning clsS8Test. RunTimeInit must run first, because it sets
' OwnerTest and OwnerTestKey, which Load and every refresh read. Load restores the saved
' parameters, fills the lists and binds the grid. Disposal stores the parameters again.
Imports Quasi97

Public Class ucS8Test
    Inherits ucGenericNoGraph

    Public OwnerTest As clsS8Test
    '===================================================================
    Private ErrModID As String = "ucS8Test"
    Private enhGrid As clsGridCopyPaste
    '===================================================================
    Protected Sub InitDefaultTestForm(Optional ByRef paramMenu As Panel = Nothing)
        If paramMenu IsNot Nothing Then
            With pnlParamSplit
                .Controls.Remove(grdTestParam)
                Controls.Remove(paramMenu)
                .Controls.Add(paramMenu)
                pnlMain.Dock = DockStyle.Fill
                pnlParamResultSplit.SplitterDistance = paramMenu.AutoScrollMinSize.Width + paramMenu.Margin.Horizontal
                paramMenu.Dock = DockStyle.Fill
                .AutoScroll = True
            End With
        Else
            grdTestParam.DataSource = OwnerTest.colParameters
        End If
    End Sub

    Public Overrides Sub RunTimeInit(ByRef OwnerTestptr As Quasi97.clsQSTTestNET)
        ' The base call runs first; the cast to clsS8Test follows it, so a test of any other type
        ' fails here.
        MyBase.RunTimeInit(OwnerTestptr)
        OwnerTestKey = OwnerTestptr.Key
        Me.OwnerTest = CType(OwnerTestptr, clsS8Test)
        OwnerTestptr.StatsToHide = qst.OptionsParameters.ExportStatsFromOptions()

        InitDefaultTestForm(pnlParams)
        clsQSTTestNET.RefreshStatColumns(grdStats, OwnerTest.StatsToHide)
    End Sub

    Public Sub RefreshHeadNum()

        Dim dt As DataTable = New DataTable
        Try
            dt.Columns.Add("Value", GetType(Short))
            dt.Columns.Add("Disp", GetType(String))
            Dim i As Short
            ' One entry per head offset, e.g. Denominator 3 gives (0,"n"), (1,"n+1"), (2,"n+2"). A
            ' denominator of zero or less leaves the list empty.
            For i = 0 To (OwnerTest.Denominator - 1)
                If i = 0 Then
                    dt.Rows.Add(i, "n")
                Else
                    dt.Rows.Add(i, "n+" & i.ToString)
                End If
            Next i
            colHd.DisplayMember = "Disp"
            colHd.ValueMember = "Value"
            colHd.DataSource = dt
        Catch ex As Exception
            ExceptionHandler("RefreshHeadNum", ex, ErrModID)
        End Try
    End Sub

    Private Sub cmdRefresh_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnRefresh.Click
        RefreshHeadNum()
        RefreshTests()
    End Sub


    Private Sub myActivate()

        Try
            ' Assigns only when a different test is current, so reactivation leaves an unchanged
            ' setting alone.
            If qst.CurTestParameters IsNot OwnerTest Then
                qst.CurTestParameters = OwnerTest
            End If

            Me.Text = OwnerTest.TestID & "." & OwnerTest.UserName
            RefreshTests()
        Catch ex As Exception
            ExceptionHandler("Activate", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' The combo column displays TestID but stores TestKey, so saved rows hold keys rather than
    ''' display text.
    ''' </summary>
    Public Sub RefreshTests()
        Dim ds As New DataTable
        ds.Columns.Add("TestKey")
        ds.Columns.Add("TestID")
        FillTestValueItems(ds, OwnerTestKey)
        colTest.DisplayMember = "TestID"
        colTest.ValueMember = "TestKey"
        colTest.DataSource = ds

    End Sub

    Private Sub frmS8Test_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        If OwnerTest IsNot Nothing Then
            OwnerTest.StoreParameters()
            OwnerTest = Nothing
        End If
    End Sub

    Private Sub frmS8Test_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            ' Parameters are restored before Denominator and TestOrder are read, so the controls
            ' show the saved values.
            OwnerTest.RestoreParameters()
            txtDenominator.Text = OwnerTest.Denominator
            RefreshTests()
            RefreshHeadNum()
            TOenBindingSource.DataSource = OwnerTest.TestOrder
            enhGrid = New clsGridCopyPaste(tdbTests)

            ' Stored as the activation callback and also run once now, so the title and test list
            ' are set on first display.
            Activate = New MethodInvoker(AddressOf myActivate)
            myActivate()
        Catch ex As Exception
            ExceptionHandler("Load", ex, ErrModID)
        End Try
    End Sub

    Private Sub txtDenominator_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDenominator.Leave
        ' Empty, non-numeric or out-of-range text keeps the stored value.
        Dim v As Short
        If Short.TryParse(txtDenominator.Text, v) Then OwnerTest.Denominator = v
        ' Writes back the stored value so the box shows what was accepted.
        Me.txtDenominator.Text = OwnerTest.Denominator
    End Sub

    Private Sub tdbTests_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles tdbTests.DataError
        ' Handling the event keeps the grid from showing its default error dialog for a bad cell
        ' value.
        e.Cancel = True
    End Sub

    Private Sub tdbTests_EditModeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tdbTests.EditModeChanged
        ' Results are registered each time a cell edit ends, not on every keystroke.
        If Me.tdbTests.IsCurrentCellInEditMode = False Then
            OwnerTest.myRegisterResults()
        End If
    End Sub

End Class

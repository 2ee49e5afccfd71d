Imports System.ComponentModel

''' <summary>
''' Operator screen of the production sequence: no parameters, only the runs, the grade summary of
''' the part and the results; it follows the sequence as it refreshes the production display.
''' </summary>
Public Class ucProductionRun
    Private Const ErrModID As String = "ucProductionRun: "
    Public WithEvents OwnerTest As clsTestSeqNET
    Private ptrRefresh As New MethodInvoker(AddressOf RefreshDisplay)

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Overrides Sub RunTimeInit(ByRef OwnerTestptr As clsQSTTestNET)
        MyBase.RunTimeInit(OwnerTestptr)
        OwnerTestKey = OwnerTestptr.Key
        OwnerTest = CType(OwnerTestptr, clsTestSeqNET)
        ' The grade summary takes the place of the parameter grid, which operators do not get.
        pnlParamSplit.Controls.Remove(grdTestParam)
        Me.Controls.Remove(grdGradeSummary)
        pnlParamSplit.Controls.Add(grdGradeSummary, 0, 0)
        grdGradeSummary.Dock = DockStyle.Fill
        mnuShowHideParams.Visible = False
    End Sub

    Private Sub ucProductionRun_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        If OwnerTest Is Nothing Then Exit Sub
        Try
            OwnerTest.RestoreParameters()
            Activate = New MethodInvoker(AddressOf RefreshDisplay)
            RefreshDisplay()
        Catch ex As Exception
            ExceptionHandler("Load", ex, ErrModID)
        End Try
    End Sub

    Public Sub RefreshDisplay()
        If OwnerTest Is Nothing Then Return
        Me.Text = OwnerTest.TestIDandSetup
        grdGradeSummary.DataSource = New BindingList(Of TestGradeType)(OwnerTest.GradeSummary)
        DisplayInfo()
        DisplayResults()
    End Sub

    Private Sub OwnerTest_RefreshProductionDisplay() Handles OwnerTest.RefreshProductionDisplay
        Me.BeginInvoke(ptrRefresh)
    End Sub

    Private Sub grdGradeSummary_DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs) Handles grdGradeSummary.DataError
        e.Cancel = True
    End Sub

    Private Sub ucProductionRun_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
        OwnerTest = Nothing
    End Sub
End Class

' Connects a sweep-test panel to its owning clsSweepTest and declares the panel's grids, binding
' sources, buttons and 3D chart. Each event raised by the owner test is forwarded with
' Control.Invoke to a matching delegate, so the work runs on this control's thread and the raising
' thread waits until it finishes. OpenTestMenus briefly makes the owner's .NET test object the
' global current test while pending window messages are processed, then restores the previous one.
#Region "ucSweepTest.vb"

Partial Public Class ucSweepTest
    Implements iQSTUserControl

    ''' <summary>
    ''' Declared WithEvents so that Handles clauses elsewhere in the partial class can attach to
    ''' these controls' events.
    ''' </summary>
    Friend WithEvents grdInfo As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn16 As System.Windows.Forms.DataGridViewTextBoxColumn
    Public WithEvents pnlParams As System.Windows.Forms.Panel
    Friend WithEvents grdSelResults As System.Windows.Forms.DataGridView
    Friend WithEvents grdSweep As System.Windows.Forms.DataGridView
    Public WithEvents cmbTest As System.Windows.Forms.ComboBox
    Public WithEvents chk2Dplot As System.Windows.Forms.CheckBox
    Public WithEvents btnRefreshPlot As System.Windows.Forms.Button
    ''' <summary>
    ''' The binding sources link grid columns to bound data rather than holding data themselves.
    ''' </summary>
    Friend WithEvents NativeResultBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Public WithEvents btnPreconditioning As System.Windows.Forms.Button
    Public WithEvents btnStress As System.Windows.Forms.Button
    Friend WithEvents ClsDGVSuggestColumn1 As Quasi97.clsDGVSuggestColumn
    Friend WithEvents ResArrayItemBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents SwArrayItemBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents SwOptionBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents GenParameterDataGridViewTextBoxColumn As Quasi97.clsDGVSuggestColumn
    Friend WithEvents colSweepOpt As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents GenFromDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GenToDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GenIncDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GenDiscreteDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ResNameDataGridViewTextBoxColumn As Quasi97.clsDGVSuggestColumn
    Friend WithEvents colStat As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents EnableDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents ResLabel As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents Label1 As System.Windows.Forms.Label
    ''' <summary>
    ''' Three-dimensional chart control from the ProEssentials library.
    ''' </summary>
    Private WithEvents grfdata3d As Gigasoft.ProEssentials.Pe3do
    Friend WithEvents HeadDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Channel As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TestTimeDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GradeDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FailCodeDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DatecolDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TimeColDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PartIDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CommentsDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TestNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents OperatorIDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TesterIDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SpecIDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LotIDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataReferenceDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PartRefDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CyclesDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn

#Region "integration into TestResourceForm (QST GUI)"

    ' The parent test that owns the subtest
    Public WithEvents lOwnerTest As clsSweepTest

    ''' <summary>
    ''' Starts empty and is part of the iQSTUserControl contract, so the hosting form can read and
    ''' set it.
    ''' </summary>
    Public Property OwnerTestKey As String = "" _
    Implements iQSTUserControl.OwnerTestKey


    ''' <summary>
    ''' Holds a MethodInvoker that callers supply through the interface; this class only stores it.
    ''' </summary>
    Public Property Activate As MethodInvoker _
    Implements iQSTUserControl.Activate

    ''' <summary>
    ''' The previous CurTestNet is saved first so that the global is always put back, whether or not
    ''' it was replaced.
    ''' </summary>
    Private Sub OpenTestMenus()
        Dim _currTest As Object = gModMain.CurTestNet
        ' Replaced only when the owner's test has no entry in TestControls and its legacy entry is
        ' flagged NETOBJ; otherwise DoEvents runs with the current test unchanged.
        If (Not Quasi.TestControls.ContainsKey(lOwnerTest.Test)) AndAlso Quasi.TestListLegacy(lOwnerTest.Test).NETOBJ Then
            gModMain.CurTestNet = Quasi.TestListLegacy(lOwnerTest.Test).TestPtr
        End If
        ' Pending messages are handled while the swapped test is current, so any handler run here
        ' sees the owner's test object in CurTestNet.
        System.Windows.Forms.Application.DoEvents()
        gModMain.CurTestNet = _currTest

    End Sub
    ''' <summary>
    ''' Control.Invoke is synchronous, so the owner test's event does not return until the delegate
    ''' has finished on the UI thread.
    ''' </summary>
    Private Sub lOwnerTest_InitTestForms() Handles lOwnerTest.InitTestForms
        Invoke(ptrInitSubTests)
    End Sub
    Private Sub OwnerTest_ResultsCleared(ByVal DoRefreshMenu As Boolean) Handles lOwnerTest.ResultsCleared
        Invoke(ptrClearResults, DoRefreshMenu)
    End Sub
    ''' <summary>
    ''' All four counts are passed in order as the Invoke parameter array, so the delegate must take
    ''' them in the same order.
    ''' </summary>
    Private Sub OwnerTest_NewDataAvailable(ByVal ColResultsCount As Integer, ByVal rowIDX As Integer, ByVal PointsPerSubset As Integer, ByVal subsnum As Integer) Handles lOwnerTest.NewDataAvailable
        Invoke(ptrNewData, ColResultsCount, rowIDX, PointsPerSubset, subsnum)
    End Sub
    Private Sub OwnerTest_NewInfoAvailable() Handles lOwnerTest.NewInfoAvailable
        Invoke(ptrDisplayInfo)
    End Sub
    Private Sub OwnerTest_NewResultsAvailable(ByVal rsList As Integer()) Handles lOwnerTest.NewResultsAvailable
        ' The Integer array is wrapped in an Object array so that it reaches the delegate as one
        ' argument instead of being treated as the argument list.
        Invoke(ptrDisplayResult, New Object() {rsList})
    End Sub
#End Region

End Class

#End Region

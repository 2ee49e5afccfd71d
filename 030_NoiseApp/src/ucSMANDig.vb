Imports Quasi97
Imports Gigasoft.ProEssentials
Imports Gigasoft.ProEssentials.Enums
Imports System.Windows.Forms

Public Class ucSMANDig
    Inherits ucGenericTestForm
    'Private References
    Dim ErrModID As String = "ucSMANDig"
    ''' <summary>
    ''' Parallel to cmbSMAN.Items: entry i is the setup number shown at combo index i, with index 0
    ''' always "no test" mapped to 0. Both lists must be cleared and filled together.
    ''' </summary>
    Dim comboMirror As New List(Of Short)
    Public WithEvents OwnerTest As clsSMANDig
#Region "Properties"
    Public Overloads Sub MyActivate()
        RefreshTestsCMB()
    End Sub
    Public Sub RefreshTestsCMB() Handles OwnerTest.RefreshTestsCMB
        Dim myShell As TestShell
        ' This is read before the combo is refilled, because selection changes write back to
        ' SMANTestSetup.
        Dim mySetup As Short = OwnerTest.SMANTestSetup
        Dim j As Integer
        Dim TestCount As Short = 0
        comboMirror.Clear()

        cmbSMAN.Items.Clear()
        cmbSMAN.Items.Add("no test")
        comboMirror.Add(0)
        With QST.QuasiParameters
            For Each myShell In .Tests
                ' Only tests with a setup number above 0 and the clsSMAN test ID are offered.
                If myShell.Setup > 0 And myShell.TestID = clsSMAN.SharedTestID Then
                    cmbSMAN.Items.Add(myShell.TestID + "." + myShell.UserName)
                    TestCount += 1
                    comboMirror.Add(myShell.Setup)
                    If myShell.Setup = mySetup Then j = cmbSMAN.Items.Count - 1
                End If
            Next myShell
        End With
        ' This fires cmbSMAN_SelectedIndexChanged. If the stored setup is no longer listed, j
        ' stays 0 and SMANTestSetup is written back as 0.
        cmbSMAN.SelectedIndex = j
    End Sub
#End Region
#Region "Public Methods"
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Public Overrides Sub RunTimeInit(ByRef OwnerTestptr As clsQSTTestNET)
        MyBase.RunTimeInit(OwnerTestptr)
        MyBase.OwnerTestKey = OwnerTestptr.Key

        ' This throws InvalidCastException unless the owner is a clsSMANDig.
        OwnerTest = CType(OwnerTestptr, clsSMANDig)
        OwnerTestptr.StatsToHide = QST.OptionsParameters.ExportStatsFromOptions()

        ' This moves pnlParams into pnlParamResult.Panel1, so the parameters are edited through
        ' its controls.
        InitDefaultTestForm(pnlParams)

        ' --- Gigasoft Specific Graph Set up ---
        With grfdata
            ' Labels and text
            .PeString.YAxisLabel = "Noise (uV)"
            .PeString.XAxisLabel = "Time (us)"
            .PePlot.Method = SGraphPlottingMethod.XrangVsMultiyrang
            .PePlot.PointSize = PointSize.Medium
            .PeGrid.Configure.ManualScaleControlX = ManualScaleControl.MinMax
            .PeGrid.Configure.ManualScaleControlY = ManualScaleControl.MinMax
            .PeGrid.Configure.XAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Automatic
            .PeGrid.Configure.YAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Automatic
            .PeUserInterface.Allow.Zooming = AllowZooming.HorzAndVert 'Allow user to zoom graph
            .PeGrid.Configure.AutoMinMaxPadding = 5 'Leave 5% Space around max and in data
            .PeConfigure.PrepareImages = True
            .PeData.SubsetByPoint = True 'The undigitized noise has all subsets, and each subset has more than 1 point
            .PeData.NullDataValueX = -9999               'All invalid points should have Time and Value=-9999
            .PeData.NullDataValue = 0                    'display gaps when sensed (after invalidation
            .PeData.Points = 1 'redimensioning to 1 point will erase all the data (X and Y)
            .PeData.Subsets = 1
            'Set up image parameters
            .PePlot.Option.CurveGranularity = CurveGranularity.Every2nd
            .PePlot.DataShadows = DataShadows.No
            .PeString.MainTitle = OwnerTest.TestID + "." + OwnerTest.UserName

            ' Make next set of settings ...
            .PeLegend.SubsetsToLegend(0) = -1 'this constant (-1) Tells the graph control to not show these subsets in the legend

            'Redraw graph
            .PeFunction.ReinitializeResetImage()
            .Invalidate()

        End With

        clsQSTTestNET.RefreshStatColumns(grdStats, OwnerTest.StatsToHide)
    End Sub

#End Region
#Region "Private Methods"
    Protected Sub InitDefaultTestForm(Optional ByRef paramMenu As Panel = Nothing)
        'I think it is assumed that if you take the time to create a custom menu that the
        'setter and getter methods/properties for your controls have already been created

        'Gotta do one time calculations
        If Not paramMenu Is Nothing Then

            'Here we are renovating the qst window by replacing the test parameters dataGridView. So the
            'modules screen is VERY malleable in QST. However, I like to keep the Panel with param and result
            'the same. First I extract the exisiting main panel into a variable
            With Me.pnlParamResult.Panel1
                'Then I remove all its children
                While .Controls.Count > 0
                    ' This always removes index 0 until the panel is empty.
                    .Controls.RemoveAt(0)
                End While

                'Once children are removed then remove (or destruct) paramMenu from the test module shell 
                Me.Controls.Remove(paramMenu)

                'Then add to the empty panel
                .Controls.Add(paramMenu)

                'Minor mods to the splitter controls
                pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
                ' With AutoScrollMinSize 250x100, the upper pane gets 110 px.
                Me.pnlParamResult.SplitterDistance = paramMenu.AutoScrollMinSize.Height + 10
                ' This leaves the right pane 260 px wide: the 250-px menu plus a 10-px margin.
                Me.pnlMain.SplitterDistance = Me.pnlMain.Width - paramMenu.AutoScrollMinSize.Width - 10

                paramMenu.Dock = System.Windows.Forms.DockStyle.Fill
                .AutoScroll = True
            End With
            ' Returning here skips binding grdTestParam, because the custom panel replaces the
            ' parameter grid.
            Exit Sub
        End If

        'default to only showing generic parameters
        Me.grdTestParam.DataSource = OwnerTest.colParameters
    End Sub
#End Region

#Region "Event Handlers"
    Private Sub ucSMANDig_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Parameters are stored once. Clearing OwnerTest makes the guarded handlers ignore later
        ' events.
        If Not OwnerTest Is Nothing Then
            OwnerTest.StoreParameters()
            OwnerTest = Nothing
        End If
    End Sub
    Private Sub ucSMANDig_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.txtAbortIf.Text = CStr(OwnerTest.AbortIfMoreThan)
            ' This throws unless DigitizeOption is 0 or 1. ExceptionHandler then reports it, and
            ' the lines below are skipped.
            Me.cmbDigitizeOption.SelectedIndex = OwnerTest.DigitizeOption
            chkUseExistingResult.Checked = OwnerTest.UseExistingResult
            ' Each call of Activate rebuilds the SMAN test list.
            Activate = New MethodInvoker(AddressOf Me.MyActivate)
            MyActivate()
        Catch ex As System.Exception
            ExceptionHandler("Load", ex, ErrModID)
        End Try
    End Sub
    Private Sub cmbSMAN_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSMAN.SelectedIndexChanged
        If Not OwnerTest Is Nothing Then
            Try
                ' An out-of-range index, such as -1 when nothing is selected, throws here and
                ' leaves SMANTestSetup unchanged.
                OwnerTest.SMANTestSetup = comboMirror(cmbSMAN.SelectedIndex)
            Catch ex As Exception

            End Try
        End If
    End Sub
    Private Sub cmbDigitizeOption_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDigitizeOption.SelectedIndexChanged
        If Not OwnerTest Is Nothing Then
            ' The item order "Max", "All" must match the eDigOption values.
            OwnerTest.DigitizeOption = CType(cmbDigitizeOption.SelectedIndex, clsSMANDig.eDigOption)
        End If
    End Sub
    Private Sub txtAbortIf_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAbortIf.LostFocus
        If Not OwnerTest Is Nothing Then
            ' Empty or non-numeric text restores the stored value. Parsing follows the current culture.
            Dim abortValue As Single
            If Single.TryParse(txtAbortIf.Text, abortValue) Then
                OwnerTest.AbortIfMoreThan = abortValue
            Else
                txtAbortIf.Text = CStr(OwnerTest.AbortIfMoreThan)
            End If
        End If
    End Sub
    Private Sub pnlParams_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlParams.Paint

    End Sub
    Private Sub chkUseExistingResult_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseExistingResult.CheckedChanged
        OwnerTest.UseExistingResult = chkUseExistingResult.Checked
    End Sub
#End Region

End Class

''' <summary>
''' A settings form for clsResExtractor that lets the user pick another multichannel .NET test and
''' one of its enabled channel labels. RunTimeInit stores the owner test and lays out the parameter
''' panel. Load does nothing until then, because OwnerTest is unset. Load restores the owner's
''' parameters and fills the test combo box. Picking a test writes its ID and setup into the owner
''' and rebuilds the channel list from that test's iterator.
''' </summary>
Public Class ucResExtractor
    Inherits Quasi97.ucGenericTestForm

    Public OwnerTest As clsResExtractor
    Private Const errModID As String = "ucResExtractor"

#Region " Initialization "
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Overrides Sub RunTimeInit(ByRef OwnerTestptr As Quasi97.clsQSTTestNET)
        Try
            MyBase.RunTimeInit(OwnerTestptr)
            MyBase.OwnerTestKey = OwnerTestptr.Key
            ' Keeps the typed reference that Load and the selection handler read and write.
            OwnerTest = OwnerTestptr '  gets acquisition parameters from this test
            OwnerTestptr.StatsToHide = QST.OptionsParameters.ExportStatsFromOptions()
            InitDefaultTestForm(pnlParameters)  ' ... for standard Quasi97 forms
            Quasi97.clsQSTTestNET.RefreshStatColumns(grdStats, OwnerTest.StatsToHide)
        Catch ex As Exception
            UTILS.ExceptionHandler("RunTimeInit", ex, errModID)
        End Try
    End Sub

    '  ... for standard Quasi97 forms
    Protected Sub InitDefaultTestForm(Optional ByRef paramMenu As Panel = Nothing)

        If Not paramMenu Is Nothing Then
            With Me.pnlParamResult.Panel1

                ' Removing index 0 until none remain clears whatever the designer placed in the
                ' left pane.
                While .Controls.Count > 0      'remove all control containers from Panel1
                    .Controls.RemoveAt(0)
                End While

                Me.Controls.Remove(paramMenu)   'remove reference to new Parameter Menu
                .Controls.Add(paramMenu)        'and place Param Menu in pnlParamResult's left Panel

                Me.pnlMain.Dock = DockStyle.Fill '... set up display
                ' The pane is sized from the panel's minimum scroll height plus its vertical
                ' margins, e.g. 300 + 6 gives 306.
                Me.pnlParamResult.SplitterDistance = _
                    paramMenu.AutoScrollMinSize.Height + paramMenu.Margin.Size.Height
                ' With width 800, minimum width 250 and margins 6, the splitter sits at 544,
                ' leaving 256 for the parameter side.
                Me.pnlMain.SplitterDistance = _
                    Me.pnlMain.Width - (paramMenu.AutoScrollMinSize.Width + paramMenu.Margin.Size.Width)
                paramMenu.Dock = DockStyle.Fill
                .AutoScroll = True

            End With
        Else
            ' Without a custom panel, the grid is bound straight to the owner's parameter
            ' collection.
            Me.grdTestParam.DataSource = OwnerTest.colParameters
        End If
    End Sub

    Private Sub ucResExtractor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            If OwnerTest Is Nothing Then Exit Sub

            OwnerTest.RestoreParameters()

            cmbMuxState.Text = OwnerTest.ChannelLabel

            ' Stores myActivate as the form's Activate callback, then runs it once now.
            Me.Activate = AddressOf myActivate
            myActivate()
        Catch ex As Exception
            UTILS.ExceptionHandler("Load", ex, errModID)
        End Try
    End Sub

    Public Sub myActivate()
        Dim InitialTest As Quasi97.TestShell = Nothing

        ' If no test matches the owner's subTID and subTSetup, this stays Nothing and the first
        ' row is selected.
        InitialTest = qst.QuasiParameters.TestObj(OwnerTest.subTID, OwnerTest.subTSetup)

        Dim dt As New DataTable

        dt.Columns.Add("Disp", GetType(String))
        dt.Columns.Add("Value", GetType(String))
        Dim iStartTest As Integer = 0

        'Build datatable of NET test forms
        For i = 0 To qst.QuasiParameters.TestListLegacy.Count - 1
            Dim tEntry As Quasi97.TestShell = qst.QuasiParameters.TestListLegacy.Values(i)

            If tEntry.NETOBJ AndAlso TypeOf (tEntry.TestPtr) Is iMultiChannel Then
                Dim tMain As Quasi97.clsQSTTestNET = tEntry.TestPtr

                ' Read before the row is added, so it is the new row's index; the third qualifying
                ' test gives 2.
                If Not InitialTest Is Nothing AndAlso tMain.Key = InitialTest.Key Then iStartTest = dt.Rows.Count

                dt.Rows.Add(tMain.TestIDandSetup, tMain.Key)


            End If
        Next

        With Me.cmbTest
            .DisplayMember = "Disp"
            .ValueMember = "Value"
            .DataSource = dt
            ' Changing the selection runs cmbTest_SelectedIndexChanged, which copies the chosen
            ' test back into OwnerTest.
            If dt.Rows.Count > 0 Then .SelectedIndex = iStartTest
        End With

    End Sub

    Private Sub cmbTest_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbTest.SelectedIndexChanged
        If cmbTest.SelectedValue Is Nothing Then Exit Sub
        Dim ch = qst.QuasiParameters.TestListLegacy.Item(cmbTest.SelectedValue.ToString)
        OwnerTest.subTID = ch.TestID
        OwnerTest.subTSetup = ch.Setup
        updatecmbMuxState()
    End Sub


    Private Sub updatecmbMuxState()

        ' The cast holds because only iMultiChannel tests were added to the list.
        Dim it As clsIterator = CType(qst.QuasiParameters.TestListLegacy.Item(cmbTest.SelectedValue.ToString).TestPtr, iMultiChannel).Iterator

        'update the combo box in the toolstrip
        cmbMuxState.Items.Clear()
        For i = 0 To it.CHList.Count - 1
            ' Disabled channels are skipped, so combo positions need not match CHList positions.
            If it.CHList(i).Enable Then
                cmbMuxState.Items.Add(it.CHList(i).MuxStateLabel)
            End If
        Next
    End Sub

#End Region

End Class

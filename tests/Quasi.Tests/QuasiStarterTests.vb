Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The start and the main window's setup jobs, through the classes as 045_QuasiStarter joins them:
''' a new setup saved and reopened, the Selected Modules list, and the login level.
''' </summary>
<Collection("Quasi")>
Public Class QuasiStarterTests
    Private ReadOnly F As QuasiFixture

    Public Sub New(ByVal fixture As QuasiFixture)
        F = fixture
    End Sub

    <Fact>
    Public Sub NewSetup_SavedAndReopened_KeepsItsContents()
        F.Qst.SystemParameters.LotID = "kept"
        F.Qst.OptionsParameters.PartIDAllCaps = True
        Dim st = F.AddTest(Quasi97.StaticTests.sharedtestid)
        st.StoreParameters()
        F.SaveAndReopen()
        Assert.NotNull(F.Qst.QuasiParameters.Test(st.TestID, st.Setup))
        Assert.Equal("kept", F.Qst.SystemParameters.LotID)
        Assert.True(F.Qst.OptionsParameters.PartIDAllCaps)
        F.Qst.OptionsParameters.PartIDAllCaps = False
    End Sub

    <Fact>
    Public Sub SelectedModules_StoredAndReadBack()
        With F.Qst.AddIns
            .lstAddIns.Add(New Quasi97.clsModules.lAddIn With {.ClassName = "NoiseApp.Application", .Enabled = False})
            .StoreParameters()
            F.SaveAndReopen()
            Dim back = .lstAddIns.Find(Function(a) a.ClassName = "NoiseApp.Application")
            Assert.NotNull(back)
            Assert.False(back.Enabled)
            .lstAddIns.Remove(back)
            .StoreParameters()
        End With
    End Sub

    ''' <summary>
    ''' File > Operator Login: the engineer password gives engineer level, and the main window is told
    ''' to show the engineering view and its main menu.
    ''' </summary>
    <Fact>
    Public Sub OperatorLogin_EngineerPasswordGivesEngineerLevel()
        Dim gMain = CType(F.Qst.GetMainMod, Quasi97.clsSubModMain)
        Dim enabled As New List(Of Quasi97.clsSubModMain.eUIComp), view As Integer = -1
        Dim onEnable = Sub(c As Quasi97.clsSubModMain.eUIComp, ByRef d As Boolean)
                           If d Then enabled.Add(c)
                       End Sub
        Dim onView = Sub(md As Byte) view = md
        AddHandler gMain.evEnableUIComp, onEnable
        AddHandler gMain.evOperatorLoginNotify, onView
        F.Qst.OptionsParameters.LoginPassword = "eng"
        ' The login dialog is modal; it is answered from inside its own message loop.
        Dim answer As New Timer With {.Interval = 100}
        AddHandler answer.Tick, Sub()
                                    Dim login = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(fm) fm.Name = "frmLogin" AndAlso fm.Visible)
                                    If login Is Nothing Then Return
                                    answer.Stop()
                                    login.Controls.Find("txtPassword", True)(0).Text = "eng"
                                    CType(login.Controls.Find("cmdOK", True)(0), Button).PerformClick()
                                End Sub
        answer.Start()
        F.Qst.QuasiParameters.OperatorLogin()
        answer.Dispose()
        RemoveHandler gMain.evEnableUIComp, onEnable
        RemoveHandler gMain.evOperatorLoginNotify, onView

        Assert.Equal(1, CInt(F.Qst.QuasiParameters.SecurityLevel))
        Assert.Equal(1, view)
        Assert.Contains(Quasi97.clsSubModMain.eUIComp.eMainMenu, enabled)
        ' Back to the user level the fixture's setup opens at.
        F.Qst.OptionsParameters.LoginPassword = ""
        F.SaveAndReopen()
    End Sub

    ''' <summary>
    ''' START in the engineering view with no test open: the view says so and runs no test shell (a
    ''' registered test without setups has no test either).
    ''' </summary>
    <Fact>
    Public Sub EngineeringStart_NoTestOpen_SaysSo()
        GetType(QuasiStarter.ucGem).Assembly.GetType("QuasiStarter.modMain").GetField("qst").SetValue(Nothing, F.Qst)
        Dim gMain = CType(F.Qst.GetMainMod, Quasi97.clsSubModMain)
        Dim view As New QuasiStarter.Engineering With {.gMain = gMain, .QSTEvents = F.Qst.QuasiParameters}
        Using host As New Form
            host.Controls.Add(view)
            host.Show()
            gMain.CurTestNet = Nothing
            F.Qst.QuasiParameters.Start = True
            Quasi97TestsTests.Errors(F).Nodes.Clear()
            gMain.NotifyTimerTerminate()
            F.Qst.QuasiParameters.Start = False
            view.gMain = Nothing
            view.QSTEvents = Nothing
        End Using
        Dim msgs = Quasi97TestsTests.Errors(F).Nodes.Cast(Of TreeNode).SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)).Select(Function(n) CStr(n.Tag))
        Assert.Equal({"No Test selected"}, msgs)
    End Sub

    ''' <summary>
    ''' Production's START with the main window joined as Sub Main joins it (its gMain) and
    ''' ForceQuasiIntoFocus on: two built-in tests are picked in the sequence's grid from the Test
    ''' cell's list, and the run, which brings the main window forward each cycle, gives both tests'
    ''' result rows.
    ''' </summary>
    <Fact>
    Public Sub Production_PickedSequenceRunsWithTheMainWindowForward()
        Quasi97TestsTests.ShowScreens(F)
        Dim shell = Function(id As String) F.Qst.QuasiParameters.TestListLegacy.Values.First(Function(s) s.TestID = id).TestPtr
        Dim rs = CType(shell("System_Reset"), Quasi97.clsQSTTestNET), qs = F.AddTest("Quasi-Static Tests")
        Dim seq = CType(shell("Production"), Quasi97.clsTestSeqNET)
        ' Two rows as a user makes them; the grid reads them again once its screen has loaded (as the
        ' screen's Test Sequence button does), and each row's test is picked from the Test cell's list.
        seq.TestSequence.Clear()
        seq.TestSequence.AddRange({New Quasi97.clsTestSeqNET.TestSeqItem With {.Enable = True}, New Quasi97.clsTestSeqNET.TestSeqItem With {.Enable = True}})
        seq.StoreParameters()
        Dim host As New Form, ui = F.Qst.GetMainModNew.OpenTestUI(seq)
        ui.Parent = host
        host.Show()
        Dim grid = CType(ui.Controls.Find("grdTests", True)(0), DataGridView)
        CType(grid.DataSource, BindingSource).ResetBindings(False)
        For r = 0 To 1
            grid.CurrentCell = grid(0, r)
            grid.BeginEdit(True)
            CType(grid.EditingControl, ComboBox).SelectedValue = {rs, qs}(r).Key
            grid.EndEdit()
        Next
        Assert.Equal({rs.Key, qs.Key}, seq.TestSequence.Select(Function(i) i.TestKey))

        ' The main window takes gMain's events as its ConnectToQuasi joins them.
        Dim mdi As New QuasiStarter.frmMDI
        mdi.Handle.ToString()
        mdi.gMain = CType(F.Qst.GetMainMod, Quasi97.clsSubModMain)
        GetType(Quasi97.Application).Assembly.GetType("Quasi97.modMain").GetField("ForceQuasiIntoFocus").SetValue(Nothing, True)
        F.Qst.GetMainModNew.CurTestNet = seq
        Quasi97TestsTests.ShowScreens(F) ' and the error list starts empty
        Quasi97.TestShell.RunTestNET(seq)
        mdi.gMain = Nothing
        mdi.Dispose()
        ui.Parent = Nothing ' the screen stays open, as in its tab
        host.Dispose()
        Quasi97TestsTests.AssertNoErrors(F)
        Dim rows = seq.colResults.First.Results.Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0)))
        Assert.Contains(rows, Function(r) r.EndsWith("- System_Reset"))
        Assert.Contains(rows, Function(r) r.EndsWith("- Quasi-Static Tests"))
    End Sub
End Class

Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The start and the main window's setup jobs, through the classes as 045_QuasiStarter joins them:
''' a new setup saved and reopened, the Selected Modules list, the login level, START with no test and a
''' production sequence, Select Test Setup's list and File > Open Log. Under Mono the
''' file dialogs give "/" paths.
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
    ''' The engineering view's test tree menu, opened on a test's node, offers Add Setup for a test
    ''' registered by its class (Transverse) and not for one registered as its one object (System_Reset).
    ''' </summary>
    <Fact>
    Public Sub TestTreeMenu_OffersAddSetupOnlyForMultiSetupTests()
        Dim eng As New QuasiStarter.Engineering With {.QSTEvents = F.Qst.QuasiParameters}
        eng.ShowTestTree(True, 0)
        Dim member = Function(name As String) GetType(QuasiStarter.Engineering).GetProperty(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(eng)
        Dim tree = CType(member("tvTests"), TreeView)
        For Each id In {"Transverse", "System_Reset"}
            tree.SelectedNode = tree.Nodes(id)
            GetType(QuasiStarter.Engineering).GetMethod("cxTests_Opening", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(eng, {member("cxTests"), New System.ComponentModel.CancelEventArgs})
            Assert.Equal(id = "Transverse", CType(member("mnuTestAdd"), ToolStripMenuItem).Enabled)
        Next
        eng.QSTEvents = Nothing
        eng.Dispose()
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

    ''' <summary>
    ''' The operator view: a lot ID typed before a recipe is picked from the list stays the lot ID
    ''' once the recipe (whose own lot differs) is open.
    ''' </summary>
    <Fact>
    Public Sub Operator_PickedRecipeKeepsTheTypedLotID()
        GetType(QuasiStarter.ucGem).Assembly.GetType("QuasiStarter.modMain").GetField("qst").SetValue(Nothing, F.Qst)
        Dim dir = IO.Path.Combine(IO.Path.GetTempPath(), "qrecipes-" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(dir)
        F.Qst.SystemParameters.LotID = "recipe lot"
        F.SaveAndReopen()
        IO.File.Copy(F.SetupFile, IO.Path.Combine(dir, "r1.mds"))
        Dim saved = QuasiStarter.frmOperator.RecipeFolder
        QuasiStarter.frmOperator.RecipeFolder = dir
        Dim op As New QuasiStarter.frmOperator With {.QSTEvents = F.Qst.QuasiParameters}
        Dim txtID = op.Controls.Find("txtID", True)(0), cmbSpec = CType(op.Controls.Find("cmbSpec", True)(0), ComboBox)
        Try
            txtID.Text = "typed"
            cmbSpec.Items.Add("r1.mds")
            cmbSpec.SelectedIndex = 0
            Assert.Equal(IO.Path.Combine(dir, "r1.mds"), F.Qst.QuasiParameters.SetupFileName.Replace("\", "/"))
            Assert.Equal("typed", F.Qst.SystemParameters.LotID)
            Assert.Equal("typed", txtID.Text)
        Finally
            op.QSTEvents = Nothing
            op.Dispose()
            QuasiStarter.frmOperator.RecipeFolder = saved
            F.SaveAndReopen()
            IO.Directory.Delete(dir, True)
        End Try
    End Sub

    ''' <summary>
    ''' Runs an action that shows a save dialog and answers it with a file, from inside the dialog's own
    ''' message loop.
    ''' </summary>
    Private Shared Sub Saving(ByVal file As String, ByVal action As Action)
        Dim answer As New Timer With {.Interval = 100}
        AddHandler answer.Tick, Sub()
                                    Dim dlg = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(w) w.Visible AndAlso w.GetType.Name = "DialogForm")
                                    If dlg Is Nothing Then Return
                                    answer.Stop()
                                    dlg.Controls.OfType(Of ComboBox).First(Function(c) c.GetType Is GetType(ComboBox) AndAlso Not c.Text.Contains("(*.")).Text = file
                                    dlg.Controls.OfType(Of Button).First(Function(b) b.Text = "Save").PerformClick()
                                End Sub
        answer.Start()
        Try
            action()
        Finally
            answer.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Select Test Setup: Create New lists a new setup, and Delete Setup (its question answered OK by the
    ''' fixture) deletes the file and takes the setup's node out of the tree.
    ''' </summary>
    <Fact>
    Public Sub SelectSetup_DeleteSetupTakesTheFileAndItsNode()
        Dim frm = CType(F.Qst.SpecialForm("frmSelectSetup"), Form)
        frm.Show()
        Dim tv = CType(frm.Controls.Find("tv", True)(0), TreeView)
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "qsetup-" & Guid.NewGuid.ToString("N") & ".mds")
        Saving(file, AddressOf CType(frm.Controls.Find("cmdCreateNew", True)(0), Button).PerformClick)
        Dim node = tv.SelectedNode
        Assert.NotNull(node.Parent)
        ' Raised as a press raises it: Mono's PerformClick passes over a button that its window does not
        ' show again until the dialog's closing has been handled.
        GetType(Button).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm.Controls.Find("cmdDelete", True)(0), {EventArgs.Empty})
        Dim left = tv.Nodes.Find(node.Name, True)
        frm.Close()
        Assert.False(IO.File.Exists(file))
        Assert.Empty(left)
    End Sub

    ''' <summary>
    ''' File > Open Log with the CSV type: the log is named by the chosen path less its extension, in a
    ''' folder whose name holds a "." as ~/.config does, and opened there with the type's extension.
    ''' </summary>
    <Fact>
    Public Sub OpenLog_NamesTheLogByTheChosenPath()
        Dim opt = F.Qst.OptionsParameters
        Dim saved = (opt.LogFileType, opt.LogFileExtension, opt.LogFileName)
        Dim dir = IO.Path.Combine(IO.Path.GetTempPath(), "qlog." & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(dir)
        opt.LogFileType = Quasi97.LogTypes.CSV
        opt.LogFileExtension = "csv"
        Try
            Saving(dir & "/log1", AddressOf F.Qst.QuasiParameters.CreateLogFile)
            Assert.Equal(dir & "/log1", opt.LogFileName)
            Assert.True(IO.File.Exists(dir & "/log1.csv"))
        Finally
            F.Qst.QuasiParameters.CloseLogFile()
            opt.LogFileType = saved.Item1
            opt.LogFileExtension = saved.Item2
            opt.LogFileName = saved.Item3
            IO.Directory.Delete(dir, True)
        End Try
    End Sub
End Class

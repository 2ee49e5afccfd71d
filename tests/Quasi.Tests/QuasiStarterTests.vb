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
End Class

Imports System.IO
Imports Xunit

''' <summary>
''' The wafer prober drivers (051_TELWafer, 003_EGWaferNET): each joined as the program's mechanical
''' driver (a HardwareConfiguration row with Functions "MechDriver", Instance "-1" = the driver's own
''' simulation, as no prober is on the GPIB bus), its main form, a wafer setup made from the
''' WFSetups.mdt template, saved and reopened, and the die order the next-die search steps in.
''' </summary>
Public MustInherit Class WaferProberTestsBase
    ''' <summary>
    ''' Fixture shared by the "Quasi" collection; its Qst gives the running program's
    ''' HOptionManager, which JoinDriver queries and extends.
    ''' </summary>
    Protected ReadOnly F As QuasiFixture
    ''' <summary>
    ''' Used both as the folder name in Template's path and as the namespace CloseForms matches, so
    ''' it must name the driver's folder and its forms' namespace alike.
    ''' </summary>
    Protected ReadOnly Driver As String

    Protected Sub New(ByVal fixture As QuasiFixture, ByVal DriverName As String)
        F = fixture
        Driver = DriverName
    End Sub

    ''' <summary>The driver's built template Driver/WFSetups.mdt (the newest beside the tests or in out/).</summary>
    Protected Function Template() As String
        ' The test assembly's folder, taken from its CodeBase URI as a local path; both places
        ' searched for the template are relative to it.
        Dim dir = Path.GetDirectoryName(New Uri(GetType(WaferProberTestsBase).Assembly.CodeBase).LocalPath)
        ' Only candidates that exist are kept, and the most recently written one wins; when
        ' neither exists, First throws, so the test fails in setup rather than running without a
        ' template.
        Return {dir, Path.Combine(dir, "..", "..", "out")}.Select(Function(d) Path.Combine(d, Driver, "WFSetups.mdt")).Where(AddressOf File.Exists).
            OrderByDescending(Function(f) File.GetLastWriteTimeUtc(f)).First
    End Function

    ''' <summary>Installs the template in the driver's data folder, as its setup does.</summary>
    Protected Sub InstallTemplate(ByVal AppDataPath As String)
        ' AppDataPath is written with backslashes; swapping them for the platform separator makes
        ' the same path valid where the separator is '/'.
        Dim d = AppDataPath.Replace("\", Path.DirectorySeparatorChar)
        ' Creates any missing folders on the way; an existing folder is left as it is.
        Directory.CreateDirectory(d)
        ' Overwrite is True, so each install replaces an earlier copy with the newest built
        ' template.
        File.Copy(Template(), Path.Combine(d, "WFSetups.mdt"), True)
    End Sub

    ''' <summary>The driver's row, added in Tester > Hardware Configuration when missing.</summary>
    Protected Function JoinDriver(ByVal ClassName As String) As Quasi97.clsHardwareOption
        ' Looked up by class name and instance "-1"; Nothing means the configuration has no such
        ' row yet.
        Dim opt = CType(F.Qst.HOptionManager.GetPointerByNameNET(ClassName, "-1"), Quasi97.clsHardwareOption)
        If opt Is Nothing Then
            ' AddModule must report success, or the test stops here instead of failing later on a
            ' Nothing option.
            Assert.True(F.Qst.HOptionManager.AddModule(ClassName, "-1", "MechDriver", ""))
            ' Looked up again so the option returned is the one the manager now holds.
            opt = CType(F.Qst.HOptionManager.GetPointerByNameNET(ClassName, "-1"), Quasi97.clsHardwareOption)
        End If
        ' Tests share the fixture, so a later call finds the row already there and adds nothing.
        Return opt
    End Function

    ''' <summary>
    ''' Each call copies the template to a new temporary .mdb named by a GUID in "N" format (32 hex
    ''' digits), so tests that save setups never write to the template or to each other's files.
    ''' </summary>
    Protected Function NewSetupFile() As String
        Dim f = Path.Combine(Path.GetTempPath(), "wafer-" & Guid.NewGuid.ToString("N") & ".mdb")
        File.Copy(Template(), f)
        Return f
    End Function

    ''' <summary>
    ''' Pending window messages are handled first, then the driver's forms are hidden, not closed.
    ''' </summary>
    Protected Sub CloseForms()
        Windows.Forms.Application.DoEvents()
        ' ToList takes a snapshot of OpenForms before any form is hidden; forms from other
        ' namespaces, such as the program's own, are left alone.
        For Each w In Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).ToList.Where(Function(x) x.GetType.Namespace = Driver)
            w.Hide()
        Next
    End Sub
End Class

''' <summary>
''' Being in the "Quasi" collection, these tests share one QuasiFixture with the other classes in
''' it, and xUnit runs them one after another rather than in parallel.
''' </summary>
<Collection("Quasi")>
Public Class TELWaferTests
    Inherits WaferProberTestsBase

    Public Sub New(ByVal fixture As QuasiFixture)
        MyBase.New(fixture, "TELWafer")
        ' xUnit builds a new instance for each test, so this runs before every TELWafer test;
        ' GetAppDataPath is called before AppDataPath is read.
        TELWafer.ModMain.GetAppDataPath()
        InstallTemplate(TELWafer.ModMain.AppDataPath)
    End Sub

    <Fact>
    Public Sub JoinedAsMechanicalDriverInSimulationOpensItsMainForm()
        ' The option must then be listed among the MechDriver add-ins under this class name.
        Dim opt = JoinDriver("TELWafer.Driver")
        Assert.Contains("TELWafer.Driver", F.Qst.HOptionManager.GetAddInsbyFunction("MechDriver").Cast(Of Quasi97.clsHardwareOption).Select(Function(o) o.ClassName))
        ' The handle must report Initialized, and the driver's GPIB module must be in simulation.
        Dim drv = opt.GetHandle()
        Assert.True(CBool(drv.Initialized))
        Assert.True(TELWafer.modGPIB.Simulate)
        ' DoEvents lets the shown form process its messages before Visible is checked.
        opt.ShowUserMenu()
        Windows.Forms.Application.DoEvents()
        Assert.True(TELWafer.ModMain.gfrmMain.Visible)
        ' Describe Wafer and Die Map from its menu (the shapes of the wafer picture are drawn).
        TELWafer.ModMain.gfrmMain.mnuDescribeWafer.PerformClick()
        TELWafer.ModMain.gfrmMain.mnuDieMap.PerformClick()
        Windows.Forms.Application.DoEvents()
        Assert.True(TELWafer.ModMain.gFrmWaferDescr.Visible)
        Assert.True(TELWafer.ModMain.gFrmWaferSM.Visible)
        ' The main, description and die-map forms are hidden so later tests start with them
        ' hidden.
        CloseForms()
    End Sub

    <Fact>
    Public Sub WaferSetupMadeSavedAndReopened()
        ' A private copy, so the save below goes to a file that only the second object reads.
        Dim file = NewSetupFile()
        Dim w As New TELWafer.clsWaferDesc
        w.SetDBase(file)
        ' The template's setup is loaded into w before anything changes; the same -1 is passed
        ' when storing and when restoring.
        w.RestoreParameters(-1)
        w.WaferDiameter = 200
        w.OperatorDescription = "lot A"
        With w.GetWaferStructure(0)
            .Rows = 3
            .Columns = 4
            .ColPitch = 1000
            .RowPitch = 2000
        End With
        ' The map is built after the grid is set to 3x4, so point (1, 2) exists to be switched
        ' off.
        w.BuildWaferMap()
        w.Blocks(0).DieON(New Drawing.Point(1, 2)) = False
        ' The second object, r, starts fresh and reads from the file, so each assertion below
        ' checks what went through the database.
        w.StoreParameters(-1)

        Dim r As New TELWafer.clsWaferDesc
        r.SetDBase(file)
        r.RestoreParameters(-1)
        ' Point (1, 1) reading as on shows that only the one die was switched off.
        Assert.Equal(200.0F, r.WaferDiameter)
        Assert.Equal("lot A", r.OperatorDescription)
        Assert.Equal({3S, 4S}, {r.GetWaferStructure(0).Rows, r.GetWaferStructure(0).Columns})
        Assert.False(r.Blocks(0).DieON(New Drawing.Point(1, 2)))
        Assert.True(r.Blocks(0).DieON(New Drawing.Point(1, 1)))
    End Sub

    <Fact>
    Public Sub DieOutcomesOutsideOneHexDigitAreSavedAndReopened()
        ' Outcomes 18 and -1 lie outside one hex digit (0 to 15), while 5 lies inside it; all
        ' three must read back unchanged.
        Dim file = NewSetupFile()
        Dim w As New TELWafer.clsWaferDesc
        w.SetDBase(file)
        w.RestoreParameters(-1)
        ' Only the column count changes, to 3, which gives the three points written below.
        w.GetWaferStructure(0).Columns = 3
        w.BuildWaferMap()
        w.Blocks(0).TestOutcome(New Drawing.Point(0, 0)) = 18
        w.Blocks(0).TestOutcome(New Drawing.Point(0, 1)) = -1
        w.Blocks(0).TestOutcome(New Drawing.Point(0, 2)) = 5
        w.StoreParameters(-1)

        Dim r As New TELWafer.clsWaferDesc
        r.SetDBase(file)
        r.RestoreParameters(-1)
        Assert.Equal({18S, -1S, 5S}, {0, 1, 2}.Select(Function(c) r.Blocks(0).TestOutcome(New Drawing.Point(0, c))))
    End Sub

    <Fact>
    Public Sub NextDieSkipsDisabledAndTestedDiesInProductionOrder()
        Dim w As New TELWafer.clsWaferDesc
        w.SetDBase(NewSetupFile())
        w.RestoreParameters(-1)
        With w.GetWaferStructure(0)
            .Rows = 2
            .Columns = 3
        End With
        w.BuildWaferMap()
        w.Blocks(0).DieON(New Drawing.Point(0, 1)) = False
        w.Blocks(0).TestOutcome(New Drawing.Point(0, 2)) = 5
        ' FindNextEnabledSlider takes b, r and d by reference and moves them to the position it
        ' finds; it must return True in each call here.
        Dim b, r, d As Short
        w.ProductionOrder = TELWafer.clsWaferDesc.ProdOrder.ColThenRow
        b = 0 : r = 0 : d = 1
        ' Point (0, 1) is off and (0, 2) holds outcome 5, so from (0, 0, 1) the search passes both
        ' and lands on (0, 1, 0).
        Assert.True(w.FindNextEnabledSlider(b, r, d))
        Assert.Equal({0S, 1S, 0S}, {b, r, d})
        w.ProductionOrder = TELWafer.clsWaferDesc.ProdOrder.RowThenCol
        b = 0 : r = 1 : d = 0
        ' In row-then-column order the start (0, 1, 0) is enabled and untested, and the assertion
        ' expects it back unchanged.
        Assert.True(w.FindNextEnabledSlider(b, r, d))
        Assert.Equal({0S, 1S, 0S}, {b, r, d})
        r = 0 : d = 1
        ' Starting at the switched-off (0, 0, 1), the result is (0, 1, 1).
        Assert.True(w.FindNextEnabledSlider(b, r, d))
        Assert.Equal({0S, 1S, 1S}, {b, r, d})
    End Sub

    <Fact>
    Public Sub NextDieSearchStartsTheNextBlockAtItsFirstDie()
        Dim w As New TELWafer.clsWaferDesc
        w.SetDBase(NewSetupFile())
        w.RestoreParameters(-1)
        With w.GetWaferStructure(0)
            .Rows = 2
            .Columns = 2
        End With
        With w.AddWFStructure()
            .StrName = "Sub"
            .ParentStructure = w.GetWaferStructure(0).StrName
            .Rows = 2
            .Columns = 2
        End With
        ' After the structures change, UpdateWGridsHS and then BuildWaferMap are called; the map
        ' then has a block 1 for the search to land in.
        w.UpdateWGridsHS()
        w.BuildWaferMap()
        ' Block 0 is a parent, so the search goes on in its first child block.
        Dim b, r, d As Short
        w.ProductionOrder = TELWafer.clsWaferDesc.ProdOrder.ColThenRow
        b = 0 : r = 0 : d = 1
        ' From (0, 0, 1) the result is (1, 0, 0), the first position of block 1, not another die
        ' of block 0.
        Assert.True(w.FindNextEnabledSlider(b, r, d))
        Assert.Equal({1S, 0S, 0S}, {b, r, d})
        w.ProductionOrder = TELWafer.clsWaferDesc.ProdOrder.RowThenCol
        b = 0 : r = 1 : d = 0
        ' Row-then-column from (0, 1, 0) ends at the same place, so neither order returns a die of
        ' block 0.
        Assert.True(w.FindNextEnabledSlider(b, r, d))
        Assert.Equal({1S, 0S, 0S}, {b, r, d})
    End Sub

    <Fact>
    Public Sub SettingsSavedWhenTELSetupIsMissing()
        JoinDriver("TELWafer.Driver")
        Dim xml = (TELWafer.ModMain.AppDataPath & "\TELSetup.xml").Replace("\", Path.DirectorySeparatorChar)
        ' Nothing marks that there was no file, which tells Finally to delete the file the test
        ' makes instead of writing bytes back.
        Dim kept = If(File.Exists(xml), File.ReadAllBytes(xml), Nothing)
        Try
            ' Deleting a file that isn't there is no error, so this works whether or not a file
            ' was kept.
            File.Delete(xml)
            ' StoreParameters must create the file from nothing, and RestoreParameters must then
            ' read it and return True.
            TELWafer.ModMain.objTester.StoreParameters()
            Assert.True(File.Exists(xml))
            Assert.True(TELWafer.ModMain.objTester.RestoreParameters())
        Finally
            If kept Is Nothing Then File.Delete(xml) Else File.WriteAllBytes(xml, kept)
        End Try
    End Sub

    <Fact>
    Public Sub FractionalPreProbeOffsetIsRestored()
        JoinDriver("TELWafer.Driver")
        Dim xml = (TELWafer.ModMain.AppDataPath & "\TELSetup.xml").Replace("\", Path.DirectorySeparatorChar)
        Dim kept = If(File.Exists(xml), File.ReadAllBytes(xml), Nothing)
        With TELWafer.ModMain.objTester
            Try
                ' 12.5 has a fraction; setting 0 after storing means a 12.5 read back can only
                ' have come from the file.
                .preprobeXOffset = 12.5
                .StoreParameters()
                .preprobeXOffset = 0
                Assert.True(.RestoreParameters())
                Assert.Equal(12.5F, .preprobeXOffset)
            Finally
                ' Runs whatever the outcome, setting the offset to 100 before the settings file is
                ' put back.
                .preprobeXOffset = 100
                If kept Is Nothing Then File.Delete(xml) Else File.WriteAllBytes(xml, kept)
            End Try
        End With
    End Sub

    <Fact>
    Public Sub WaferSetupScreenListsReferenceColumnsForAWideBlock()
        Dim opt = JoinDriver("TELWafer.Driver")
        opt.GetHandle()
        ' The driver's own description gets a 2x5 grid and reference block 0, x 4, y 1, all set
        ' before the setup screen opens.
        With TELWafer.ModMain.objWaferDesc
            .GetWaferStructure(0).Rows = 2
            .GetWaferStructure(0).Columns = 5
            .BuildWaferMap()
            .BlockRef = 0
            .XRef = 4
            .YRef = 1
        End With
        TELWafer.ModMain.gfrmMain.mnuSetup.PerformClick()
        Windows.Forms.Application.DoEvents()
        Dim frm = TELWafer.ModMain.gFrmWaferSetup
        ' Five columns and two rows give five x entries and two y entries; XRef 4 selects index 4,
        ' the last column.
        Assert.Equal({5, 2}, {frm.cmbXRef.Items.Count, frm.cmbYRef.Items.Count})
        Assert.Equal(4, frm.cmbXRef.SelectedIndex)
        Assert.NotNull(frm.tdbWaferSetup.DataSource)
        CloseForms()
    End Sub

    ''' <summary>Die Map screen on a wafer of root A (2x2, child C) and root B (3x3), all pitches positive.</summary>
    Private Sub OnDieMap(ByVal Job As Action(Of TELWafer.frmWaferSliderMap, TELWafer.clsWaferDesc))
        JoinDriver("TELWafer.Driver").GetHandle()
        ' The driver's description is kept and put back in Finally, so later tests see it
        ' unchanged.
        Dim kept = TELWafer.ModMain.objWaferDesc
        Dim w As New TELWafer.clsWaferDesc
        w.SetDBase(NewSetupFile())
        w.RestoreParameters(-1)
        With w.GetWaferStructure(0)
            ' Root A takes structure 0, and its prefix and name A are what Nodes("A") finds in the
            ' tree.
            .StrName = "A" : .Prefix = "A" : .Rows = 2 : .Columns = 2 : .ColPitch = 1000 : .RowPitch = 1000
        End With
        ' C hangs under A by ParentStructure, with a pitch of 100 against A's 1000.
        With w.AddWFStructure()
            .StrName = "C" : .ParentStructure = "A" : .Rows = 2 : .Columns = 2 : .ColPitch = 100 : .RowPitch = 100
        End With
        With w.AddWFStructure()
            .StrName = "B" : .Prefix = "B" : .Rows = 3 : .Columns = 3 : .ColPitch = 1000 : .RowPitch = 1000
        End With
        w.UpdateWGridsHS()
        w.BuildWaferMap()
        ' w is installed before the form is created, so the form's edits land in w, which each Job
        ' checks.
        TELWafer.ModMain.objWaferDesc = w
        Dim frm As New TELWafer.frmWaferSliderMap
        Try
            ' Show and DoEvents let the form load its lists before Job works its controls.
            frm.Show()
            Windows.Forms.Application.DoEvents()
            Job(frm, w)
        Finally
            ' The form is closed and the kept description restored even when Job's assertions
            ' throw.
            frm.Close()
            TELWafer.ModMain.objWaferDesc = kept
        End Try
    End Sub

    <Fact>
    Public Sub DieMapGoesToAParentThatIsFilteredOut()
        OnDieMap(Sub(frm, w)
                     ' Unticking A leaves the C blocks and B listed; a C block's parent is block 0.
                     frm.tvWFBlocks.Nodes("A").Checked = False
                     frm.cmbBlockList.SelectedIndex = 0
                     frm.cmdGotoParent.PerformClick()
                     ' Block 0's entry is unticked, yet going to the parent must leave the
                     ' selection at index 0.
                     Assert.Equal(0, frm.cmbBlockList.SelectedIndex)
                 End Sub)
    End Sub

    <Fact>
    Public Sub DieMapPastesASmallerBlocksMap()
        OnDieMap(Sub(frm, w)
                     ' The last block is B's 3x3, larger than A's 2x2, so pasting A covers only
                     ' part of it.
                     Dim b = w.Blocks.Length - 1
                     ' Point (0, 1) of A is switched off, then A's map is copied and pasted onto
                     ' the last listed block.
                     w.Blocks(0).Item(New Drawing.Point(0, 1)) = False
                     frm.cmbBlockList.SelectedIndex = 0
                     frm.cmdCopyMap.PerformClick()
                     frm.cmbBlockList.SelectedIndex = frm.cmbBlockList.Items.Count - 1
                     frm.cmdPasteMap.PerformClick()
                     ' (0, 1) comes across as off, while (2, 2), outside A's 2x2 map, stays on.
                     Assert.False(w.Blocks(b).Item(New Drawing.Point(0, 1)))
                     Assert.True(w.Blocks(b).Item(New Drawing.Point(2, 2)))
                     ' In an outcome view the disabled die's blank leaves B's outcome as it was.
                     w.Blocks(b).TestOutcome(New Drawing.Point(0, 1)) = 3
                     w.Blocks(b).Item(New Drawing.Point(0, 1)) = True
                     w.Blocks(0).TestOutcome(New Drawing.Point(0, 0)) = 4
                     ' No new copy is made; the outcome 4 was set on A after the copy and still
                     ' reaches B's (0, 0) on this second paste.
                     frm.cmbTestOutcome.SelectedIndex = 1
                     frm.cmdPasteMap.PerformClick()
                     Assert.Equal({4S, 3S}, {w.Blocks(b).TestOutcome(New Drawing.Point(0, 0)), w.Blocks(b).TestOutcome(New Drawing.Point(0, 1))})
                 End Sub)
    End Sub
End Class

<Collection("Quasi")>
Public Class EGWaferNETTests
    Inherits WaferProberTestsBase

    ''' <summary>
    ''' Same order as the TELWafer class: the data path is found, then the template installed, for
    ''' every test instance.
    ''' </summary>
    Public Sub New(ByVal fixture As QuasiFixture)
        MyBase.New(fixture, "EGWaferNET")
        EGWaferNET.modMain.GetAppDataPath()
        InstallTemplate(EGWaferNET.modMain.AppDataPath)
    End Sub

    <Fact>
    Public Sub JoinedAsMechanicalDriverInSimulationOpensItsMainForm()
        Dim opt = JoinDriver("EGWaferNET.Driver")
        Assert.Contains("EGWaferNET.Driver", F.Qst.HOptionManager.GetAddInsbyFunction("MechDriver").Cast(Of Quasi97.clsHardwareOption).Select(Function(o) o.ClassName))
        ' The same checks as for TELWafer, against EGWaferNET's own modules.
        Dim drv = opt.GetHandle()
        Assert.True(CBool(drv.Initialized))
        Assert.True(EGWaferNET.modGPIB.Simulate)
        opt.ShowUserMenu()
        Windows.Forms.Application.DoEvents()
        Assert.True(EGWaferNET.modMain.gfrmMain.Visible)
        ' Describe Wafer and Die Map from its menu (the shapes of the wafer picture are drawn).
        EGWaferNET.modMain.gfrmMain.mnuDescribeWafer.PerformClick()
        EGWaferNET.modMain.gfrmMain.mnuDieMap.PerformClick()
        Windows.Forms.Application.DoEvents()
        Assert.True(EGWaferNET.modMain.gFrmWaferDescr.Visible)
        Assert.True(EGWaferNET.modMain.gFrmWaferSM.Visible)
        CloseForms()
    End Sub

    <Fact>
    Public Sub WaferSetupMadeSavedAndReopened()
        Dim file = NewSetupFile()
        Dim w As New EGWaferNET.clsWaferDesc
        w.SetDBase(file)
        w.RestoreParameters(-1)
        w.WaferDiameter = 200
        w.OperatorDescription = "lot A"
        With w.GetWaferStructure(0)
            .Rows = 3
            .Columns = 4
            ' This driver's structure also keeps a Radius, which must come back as Single 7.
            .Radius = 7
        End With
        w.BuildWaferMap()
        ' In this driver the on/off flag of a die is the Die property.
        w.Blocks(0).Die(New Drawing.Point(1, 2)) = False
        w.StoreParameters(-1)

        Dim r As New EGWaferNET.clsWaferDesc
        r.SetDBase(file)
        r.RestoreParameters(-1)
        Assert.Equal(200.0F, r.WaferDiameter)
        Assert.Equal("lot A", r.OperatorDescription)
        Assert.Equal({3S, 4S}, {r.GetWaferStructure(0).Rows, r.GetWaferStructure(0).Columns})
        Assert.Equal(7.0F, r.GetWaferStructure(0).Radius)
        Assert.False(r.Blocks(0).Die(New Drawing.Point(1, 2)))
        Assert.True(r.Blocks(0).Die(New Drawing.Point(1, 1)))
    End Sub

    <Fact>
    Public Sub DieOutcomesOutsideOneHexDigitAreSavedAndReopened()
        Dim file = NewSetupFile()
        Dim w As New EGWaferNET.clsWaferDesc
        w.SetDBase(file)
        w.RestoreParameters(-1)
        w.GetWaferStructure(0).Columns = 3
        w.BuildWaferMap()
        w.Blocks(0).TestOutcome(New Drawing.Point(0, 0)) = 18
        w.Blocks(0).TestOutcome(New Drawing.Point(0, 1)) = -1
        w.Blocks(0).TestOutcome(New Drawing.Point(0, 2)) = 5
        w.StoreParameters(-1)

        Dim r As New EGWaferNET.clsWaferDesc
        r.SetDBase(file)
        r.RestoreParameters(-1)
        ' As with TELWafer, 18 and -1 lie outside 0 to 15 and must come back beside 5.
        Assert.Equal({18S, -1S, 5S}, {0, 1, 2}.Select(Function(c) r.Blocks(0).TestOutcome(New Drawing.Point(0, c))))
    End Sub

    <Fact>
    Public Sub SimulatedProberStepsToTheNextEnabledDie()
        Dim w As New EGWaferNET.clsWaferDesc
        w.SetDBase(NewSetupFile())
        w.RestoreParameters(-1)
        With w.GetWaferStructure(0)
            .Rows = 2
            .Columns = 3
        End With
        w.BuildWaferMap()
        w.Blocks(0).Die(New Drawing.Point(0, 1)) = False
        Dim b, r, d As Short
        w.ProductionOrder = EGWaferNET.clsWaferDesc.ProdOrder.ColThenRow
        b = 0 : r = 0 : d = 1
        ' Only (0, 1) is off and no die holds an outcome, so from (0, 0, 1) the search lands on
        ' (0, 0, 2).
        Assert.True(w.FindNextEnabledSlider(b, r, d))
        Assert.Equal({0S, 0S, 2S}, {b, r, d})
        ' The simulated prober answers each move with "MC" (GoToDie returns True on error).
        EGWaferNET.modGPIB.Simulate = True
        ' The r and d just found are passed to the driver's prober object, and False is expected.
        Assert.False(EGWaferNET.modMain.objProber.GoToDie(r, d))
    End Sub

    <Fact>
    Public Sub NextDieSearchStartsTheNextBlockAtItsFirstDie()
        Dim w As New EGWaferNET.clsWaferDesc
        w.SetDBase(NewSetupFile())
        w.RestoreParameters(-1)
        With w.GetWaferStructure(0)
            .Rows = 2
            .Columns = 2
        End With
        With w.AddWFStructure()
            .StrName = "Sub"
            .ParentStructure = w.GetWaferStructure(0).StrName
            .Rows = 2
            .Columns = 2
        End With
        w.UpdateWGridsHS()
        w.BuildWaferMap()
        ' Block 0 is a parent, so the search goes on in its first child block.
        Dim b, r, d As Short
        w.ProductionOrder = EGWaferNET.clsWaferDesc.ProdOrder.ColThenRow
        b = 0 : r = 0 : d = 1
        ' Same expectations as the TELWafer test: both orders move from parent block 0 to (1, 0,
        ' 0).
        Assert.True(w.FindNextEnabledSlider(b, r, d))
        Assert.Equal({1S, 0S, 0S}, {b, r, d})
        w.ProductionOrder = EGWaferNET.clsWaferDesc.ProdOrder.RowThenCol
        b = 0 : r = 1 : d = 0
        Assert.True(w.FindNextEnabledSlider(b, r, d))
        Assert.Equal({1S, 0S, 0S}, {b, r, d})
    End Sub

    <Fact>
    Public Sub FirstBlockIsRemoved()
        Dim w As New EGWaferNET.clsWaferDesc
        w.SetDBase(NewSetupFile())
        w.RestoreParameters(-1)
        w.AddWFStructure().StrName = "B2"
        w.UpdateWGridsHS()
        w.BuildWaferMap()
        ' Structure 0 is removed by index and name; one structure must remain, with B2 moved to
        ' index 0.
        w.RemoveWFStructure(0, w.GetWaferStructure(0).StrName)
        Assert.Equal(1S, w.NumberOfStructures)
        Assert.Equal("B2", w.GetWaferStructure(0).StrName)
    End Sub

    <Fact>
    Public Sub WaferSetupSavedUnderADecimalCommaCulture()
        Dim file = NewSetupFile()
        Dim w As New EGWaferNET.clsWaferDesc
        w.SetDBase(file)
        w.RestoreParameters(-1)
        ' The thread's culture is saved and put back in Finally, so other tests keep their number
        ' format.
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        Try
            ' Under de-DE, 200.5 is written "200,5"; storing under it and reading back under the
            ' original culture shows the values don't depend on the decimal separator.
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
            w.WaferDiameter = 200.5
            w.GetWaferStructure(0).ColPitch = 1000.5
            w.StoreParameters(-1)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try

        Dim r As New EGWaferNET.clsWaferDesc
        r.SetDBase(file)
        r.RestoreParameters(-1)
        ' Both values end in .5, which Single holds exactly, so plain equality is a fair check.
        Assert.Equal(200.5F, r.WaferDiameter)
        Assert.Equal(1000.5F, r.GetWaferStructure(0).ColPitch)
    End Sub

    <Fact>
    Public Sub DieMapPastesASmallerBlocksMap()
        JoinDriver("EGWaferNET.Driver").GetHandle()
        Dim kept = EGWaferNET.modMain.objWaferDesc
        Dim w As New EGWaferNET.clsWaferDesc
        w.SetDBase(NewSetupFile())
        w.RestoreParameters(-1)
        With w.GetWaferStructure(0)
            .StrName = "A" : .Prefix = "A" : .Rows = 2 : .Columns = 2 : .ColPitch = 1000 : .RowPitch = 1000
        End With
        With w.AddWFStructure()
            .StrName = "B" : .Prefix = "B" : .Rows = 3 : .Columns = 3 : .ColPitch = 1000 : .RowPitch = 1000
        End With
        w.UpdateWGridsHS()
        w.BuildWaferMap()
        ' A's (0, 1) is off and (0, 0) has outcome 4, while B's (0, 1) has outcome 3, all set
        ' before the form opens.
        w.Blocks(0).Die(New Drawing.Point(0, 1)) = False
        w.Blocks(0).TestOutcome(New Drawing.Point(0, 0)) = 4
        w.Blocks(1).TestOutcome(New Drawing.Point(0, 1)) = 3
        EGWaferNET.modMain.objWaferDesc = w
        Dim frm As New EGWaferNET.frmWaferSliderMap
        Try
            frm.Show()
            Windows.Forms.Application.DoEvents()
            ' Outcome view first: A's disabled die (0, 1) is blank and leaves B's outcome as it was.
            frm.cmbTestOutcome.SelectedIndex = 1
            frm.cmbBlockList.SelectedIndex = 0
            frm.cmdCopyMap.PerformClick()
            frm.cmbBlockList.SelectedIndex = 1
            frm.cmdPasteMap.PerformClick()
            Assert.Equal({4S, 3S}, {w.Blocks(1).TestOutcome(New Drawing.Point(0, 0)), w.Blocks(1).TestOutcome(New Drawing.Point(0, 1))})
            ' Back at index 0, the same copied map is pasted again without a new copy.
            frm.cmbTestOutcome.SelectedIndex = 0
            frm.cmdPasteMap.PerformClick()
            ' B's (0, 1) goes off like A's, while (2, 2), outside A's 2x2, stays on.
            Assert.False(w.Blocks(1).Die(New Drawing.Point(0, 1)))
            Assert.True(w.Blocks(1).Die(New Drawing.Point(2, 2)))
        Finally
            frm.Close()
            EGWaferNET.modMain.objWaferDesc = kept
        End Try
    End Sub

    <Fact>
    Public Sub SettingsSavedWhenEGSetupIsMissing()
        JoinDriver("EGWaferNET.Driver")
        Dim xml = (EGWaferNET.modMain.AppDataPath & "\EGSetup.xml").Replace("\", Path.DirectorySeparatorChar)
        ' As in the TELWafer test, the file's bytes are kept in memory and written back or deleted
        ' in Finally.
        Dim kept = If(File.Exists(xml), File.ReadAllBytes(xml), Nothing)
        Try
            File.Delete(xml)
            ' The settings must be written to a new EGSetup.xml and then read back, with
            ' RestoreParameters returning True.
            EGWaferNET.modMain.objTester.StoreParameters()
            Assert.True(File.Exists(xml))
            Assert.True(EGWaferNET.modMain.objTester.RestoreParameters())
        Finally
            If kept Is Nothing Then File.Delete(xml) Else File.WriteAllBytes(xml, kept)
        End Try
    End Sub
End Class

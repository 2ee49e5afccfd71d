Imports System.Reflection
Imports Xunit

''' <summary>
''' The add-in catalogue (ISIopts.xml in the data folder) as Add-Ins > Selected Modules reads it: a module
''' it offers, enabled there, is loaded and registers its test types.
''' </summary>
<Collection("Quasi")>
Public Class AddInCatalogueTests
    Private ReadOnly F As QuasiFixture

    Public Sub New(ByVal fixture As QuasiFixture)
        F = fixture
    End Sub

    <Fact>
    Public Sub OfferedModuleEnabledRegistersItsTests()
        Dim t = GetType(Quasi97.Application).Assembly.GetType("Quasi97.frmModules")
        Dim offered As ArrayList
        Using frm = CType(Activator.CreateInstance(t), Windows.Forms.Form)
            t.GetMethod("LoadAvailOptions", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, Nothing)
            offered = CType(t.GetField("scAutoComplete", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm), ArrayList)
        End Using
        Assert.Contains("ShellTestSuite.Application", offered.Cast(Of String))
        Assert.DoesNotContain("Watlow96Lib.clsHOption", offered.Cast(Of String))

        F.LoadModule("ShellTestSuite.Application")
        Assert.Contains(F.Qst.QuasiParameters.RegisteredTestControls.Values, Function(g) g.AssyName = "ShellTestSuite")
    End Sub

    ''' <summary>Add-Ins > Selected Modules on closing: a blank row and a row naming an add-in again in other letter case are dropped.</summary>
    <Fact>
    Public Sub SelectedModules_BlankAndCaseDuplicateRowsDropped()
        Dim t = GetType(Quasi97.Application).Assembly.GetType("Quasi97.frmModules")
        Dim mods = CType(t.Assembly.GetType("Quasi97.modMain").GetField("Mods").GetValue(Nothing), Quasi97.clsModules)
        Dim keep = mods.lstAddIns.ToList
        Try
            mods.lstAddIns.Clear()
            For Each n In {"shelltestsuite.application", "", "TempApp.Application", "ShellTestSuite.Application"}
                mods.lstAddIns.Add(New Quasi97.clsModules.lAddIn With {.ClassName = n})
            Next
            Using frm = CType(Activator.CreateInstance(t), Windows.Forms.Form)
                t.GetMethod("RemoveDuplicates", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, Nothing)
            End Using
            Assert.Equal({"SHELLTESTSUITE.APPLICATION", "TEMPAPP.APPLICATION"}, mods.lstAddIns.Select(Function(a) a.ClassName.ToUpper).ToArray)
        Finally
            mods.lstAddIns.Clear()
            mods.lstAddIns.AddRange(keep)
            Quasi97TestsTests.Errors(F).Nodes.Clear()
        End Try
    End Sub
End Class

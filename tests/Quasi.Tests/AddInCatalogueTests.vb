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
End Class

Imports System.IO
Imports Xunit

''' <summary>
''' One running Quasi97.Application for the tests, started as 045_QuasiStarter starts it: the
''' working folder is the program's folder and FullInit runs with no tester attached, where the
''' program's own hardware-absent path is taken (Ignore at the USB check, OK to go on without the
''' failed main module). The setup templates the build made (quasi2k.mda and the modules' X.mda)
''' are installed in the program's data folder first, and a new setup file is opened.
''' </summary>
Public Class QuasiFixture
    Implements IDisposable

    Public ReadOnly Qst As Quasi97.Application
    Public ReadOnly SetupFile As String
    Private ReadOnly Answerer As Threading.Timer

    Public Sub New()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US", False)
        Dim progDir = Path.GetDirectoryName(New Uri(GetType(Quasi97.Application).Assembly.CodeBase).LocalPath)
        InstallProgram(progDir)
        Directory.SetCurrentDirectory(progDir)
        ' WinForms starts on this thread before the answering timer looks at its forms.
        System.Windows.Forms.Application.DoEvents()
        Answerer = New Threading.Timer(AddressOf AnswerDialogs, Nothing, 300, 300)
        Qst = New Quasi97.Application
        Qst.FullInit("")
        SetupFile = Path.Combine(Path.GetTempPath(), "QuasiTests_" & Process.GetCurrentProcess.Id & ".stp")
        If File.Exists(SetupFile) Then File.Delete(SetupFile)
        Qst.QuasiParameters.CreateSetupFile(SetupFile)
    End Sub

    ''' <summary>
    ''' Installs the build's output as the program's setup does: the data templates go to the
    ''' program's data folder, and the program files the test folder lacks (late-bound assemblies,
    ''' the native stand-ins) beside the program. Each comes from the test folder, else the newest
    ''' copy in the repository's out/ or obj/out-*/ folders.
    ''' </summary>
    Private Shared Sub InstallProgram(ByVal progDir As String)
        Dim target = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Northwind Test Systems", "Quasi97")
        Directory.CreateDirectory(target)
        Dim dirs As New List(Of String) From {progDir}
        Dim root = progDir
        Do While root IsNot Nothing AndAlso Not File.Exists(Path.Combine(root, "Quasi.sln"))
            root = Path.GetDirectoryName(root)
        Loop
        If root IsNot Nothing Then
            If Directory.Exists(Path.Combine(root, "out")) Then dirs.Add(Path.Combine(root, "out"))
            If Directory.Exists(Path.Combine(root, "obj")) Then dirs.AddRange(Directory.GetDirectories(Path.Combine(root, "obj"), "out-*"))
        End If
        Dim files = dirs.SelectMany(Function(d) Directory.GetFiles(d)).
            Where(Function(f) {".mda", ".mdb", ".xml"}.Contains(Path.GetExtension(f).ToLower)).
            GroupBy(Function(f) Path.GetFileName(f)).
            Select(Function(g) g.OrderByDescending(Function(f) File.GetLastWriteTimeUtc(f)).First)
        For Each f In files
            File.Copy(f, Path.Combine(target, Path.GetFileName(f)), True)
        Next
        Dim progFiles = dirs.Skip(1).SelectMany(Function(d) Directory.GetFiles(d)).
            Where(Function(f) {".dll", ".so"}.Contains(Path.GetExtension(f).ToLower) AndAlso Not File.Exists(Path.Combine(progDir, Path.GetFileName(f)))).
            GroupBy(Function(f) Path.GetFileName(f)).
            Select(Function(g) g.OrderByDescending(Function(f) File.GetLastWriteTimeUtc(f)).First)
        For Each f In progFiles
            File.Copy(f, Path.Combine(progDir, Path.GetFileName(f)), True)
        Next
    End Sub

    ''' <summary>
    ''' Answers the program's modal message boxes as a user with no tester would: Ignore, else OK.
    ''' </summary>
    Private Shared Sub AnswerDialogs(ByVal state As Object)
        For Each f In System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form).ToList
            If Not f.Modal OrElse Not f.IsHandleCreated Then Continue For
            For Each want In {"Ignore", "OK"}
                Dim b = f.Controls.OfType(Of System.Windows.Forms.Button).FirstOrDefault(Function(x) x.Text = want)
                If b IsNot Nothing Then
                    f.BeginInvoke(New Action(AddressOf b.PerformClick))
                    Exit For
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Enables the module X.Application under Selected Modules and activates the modules, as
    ''' clsModules does; returns the running module.
    ''' </summary>
    Public Function LoadModule(ByVal ClassName As String) As Object
        If Not Qst.AddIns.colModules.Contains(ClassName) Then
            Qst.AddIns.lstAddIns.Add(New Quasi97.clsModules.lAddIn With {.ClassName = ClassName, .Enabled = True})
            Qst.AddIns.ActivateModules()
        End If
        Return Qst.AddIns.colModules.Item(ClassName)
    End Function

    ''' <summary>
    ''' Adds a new setup of a registered test type, by its test ID, to the open setup file.
    ''' </summary>
    Public Function AddTest(ByVal TestID As String) As Quasi97.clsQSTTestNET
        Dim key = Qst.QuasiParameters.AddTest(TestID)
        Assert.True(key <> "", TestID & " is not registered")
        Return CType(Qst.QuasiParameters.TestListLegacy(key).TestPtr, Quasi97.clsQSTTestNET)
    End Function

    ''' <summary>
    ''' Reads a test's stored parameters back into a second object of its type, as the program
    ''' does when a setup is opened.
    ''' </summary>
    Public Function Reload(Of T As Quasi97.clsQSTTestNET)(ByVal test As T) As T
        Dim copy = CType(Activator.CreateInstance(test.GetType), T)
        copy.Setup = test.Setup
        copy.SetDBase(Qst.QuasiParameters.SetupTmpFileName, Nothing)
        copy.RestoreParameters()
        Return copy
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Answerer.Dispose()
    End Sub
End Class

<CollectionDefinition("Quasi")>
Public Class QuasiCollection
    Implements ICollectionFixture(Of QuasiFixture)
End Class

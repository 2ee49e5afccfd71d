Imports System.IO
Imports Xunit

' Quasi97 keeps its state in module-wide variables, so one running program serves the whole test run.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A running Quasi97.Application with a new setup open, started as 045_QuasiStarter's Sub Main starts it
''' but without the window's message loop. Use it in a test class marked &lt;Collection("Quasi")&gt; that
''' takes a QuasiFixture in its constructor.
''' - The data the installer puts in the machine-wide folder is installed first, by the README's install
'''   step (install-data.sh, from the built out/).
''' - FullInit gets the program's own switches: /OPTIONLESS activates no hardware option, so the tester
'''   comes up in edit mode (the USB prompt's Ignore path) without asking; /SETUP= names the setup to
'''   open, which opens it at user level, so closing or reopening it asks nothing. Messages the code
'''   shows as OK-only go to its message pane and do not wait.
''' - The new setup is made as Select Test Setup's Create New makes it: a copy of quasi2k.mda.
''' - Some prompts are modal boxes that no switch of the code skips (activating a hardware option whose
'''   device is absent, in Tester > Hardware Configuration; plug-ins' own notices): message boxes and the
'''   plug-ins' modal forms are answered Ignore or OK, as a user goes on, and a yes/no question (e.g. the
'''   2xBar G3 add-in offer when a test changes the tester configuration) No. Quasi97's own dialogs (login,
'''   setup selection) are left to the test.
''' </summary>
Public Class QuasiFixture
    Implements IDisposable

    Public ReadOnly Qst As Quasi97.Application
    Public ReadOnly SetupFile As String
    Private ReadOnly Answerer As Threading.Timer

    Public Sub New()
        Dim here = Path.GetDirectoryName(New Uri(GetType(QuasiFixture).Assembly.CodeBase).LocalPath)
        Dim install = Process.Start(New ProcessStartInfo("sh", """" & Path.GetFullPath(Path.Combine(here, "..", "..", "install-data.sh")) & """") With {.UseShellExecute = False})
        install.WaitForExit()
        Assert.Equal(0, install.ExitCode)
        ' The preamp drivers the build puts in Preamps.NET beside out/ go beside this program's folder too,
        ' and the legacy drivers' folder Preamps is made there as the install makes it.
        Dim drivers = Path.Combine(here, "..", "Preamps.NET")
        Directory.CreateDirectory(drivers)
        Directory.CreateDirectory(Path.Combine(here, "..", "Preamps"))
        For Each f In Directory.GetFiles(Path.Combine(here, "..", "..", "Preamps.NET"))
            File.Copy(f, Path.Combine(drivers, Path.GetFileName(f)), True)
        Next

        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US", False)
        ' As 045's Sub Main: an exception on the window thread (e.g. Mono's GDI+ painting a grid) goes to a
        ' handler instead of ending the process.
        Try
            Windows.Forms.Application.SetUnhandledExceptionMode(Windows.Forms.UnhandledExceptionMode.CatchException)
        Catch ex As InvalidOperationException
        End Try
        AddHandler Windows.Forms.Application.ThreadException, Sub(sender, e) Console.Error.WriteLine("Window thread: " & e.Exception.Message)
        ' 045 runs in its own folder, where the modules' X.dll are found.
        Directory.SetCurrentDirectory(here)
        SetupFile = Path.Combine(Path.GetTempPath(), "quasi-" & Guid.NewGuid.ToString("N") & ".mds")
        Qst = New Quasi97.Application
        Qst.FullInit("/OPTIONLESS" & vbCrLf & "/SETUP=" & SetupFile & vbCrLf)
        Assert.False(Qst.StartFailed)
        ' Started once WinForms runs on this thread (FullInit showed the splash).
        Answerer = New Threading.Timer(AddressOf AnswerOK, Nothing, 300, 300)
        File.Copy(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Northwind Test Systems", "Quasi97", "quasi2k.mda"), SetupFile)
        Open()
    End Sub

    ''' <summary>Saves the open setup and opens it again, as File > Save Setup does.</summary>
    Public Sub SaveAndReopen()
        Qst.QuasiParameters.CloseSetupFile(-1)
        Open()
    End Sub

    ''' <summary>The titles of the boxes answered, in order.</summary>
    Public Shared ReadOnly Answered As New Concurrent.ConcurrentQueue(Of String)

    Private Shared Sub AnswerOK(ByVal state As Object)
        For Each f In Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).ToList
            If Not f.Modal OrElse Not f.IsHandleCreated OrElse f.GetType.Assembly Is GetType(Quasi97.Application).Assembly Then Continue For
            For Each answer In {"Ignore", "OK", "No"}
                Dim b = f.Controls.OfType(Of Windows.Forms.Button).FirstOrDefault(Function(x) x.Text = answer)
                If b IsNot Nothing Then Answered.Enqueue(f.Text) : f.BeginInvoke(New Action(AddressOf b.PerformClick)) : Exit For
            Next
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Answerer.Dispose()
    End Sub

    Private Sub Open()
        ' An empty answer means the setup did not open.
        Assert.NotEqual("", Qst.QuasiParameters.OpenSetupFile(SetupFile))
        Assert.Equal(SetupFile, Qst.QuasiParameters.SetupFileName)
    End Sub

    ''' <summary>
    ''' Enables a test module ("X.Application") as Add-Ins > Selected Modules does and returns it.
    ''' </summary>
    Public Function LoadModule(ByVal ClassName As String) As Object
        With Qst.AddIns
            If Not .lstAddIns.Exists(Function(a) a.ClassName = ClassName) Then
                .lstAddIns.Add(New Quasi97.clsModules.lAddIn With {.ClassName = ClassName})
                .StoreParameters()
            End If
            .ActivateModules()
            Return .colModules.Item(ClassName)
        End With
    End Function

    ''' <summary>Adds a new setup of a registered test to the open setup and returns the test.</summary>
    Public Function AddTest(ByVal TestID As String) As Quasi97.clsQSTTestNET
        Dim setup As Short = -1
        Assert.NotEqual("", Qst.QuasiParameters.AddTest(TestID, setup))
        Return Qst.QuasiParameters.Test(TestID, setup)
    End Function

    ''' <summary>
    ''' Returns a new object of the test's class restored from the open setup, as AddTest builds a test of
    ''' a stored setup (store the test's parameters first).
    ''' </summary>
    Public Function Reload(Of T)(ByVal Test As T) As T
        Dim src As Object = Test
        Dim back As Object = Activator.CreateInstance(src.GetType)
        back.Key = src.Key
        back.Setup = src.Setup
        back.SetDBase(Qst.QuasiParameters.SetupTmpFileName, Nothing)
        back.RestoreParameters()
        Return CType(back, T)
    End Function
End Class

<CollectionDefinition("Quasi")>
Public Class QuasiCollection
    Implements ICollectionFixture(Of QuasiFixture)
End Class

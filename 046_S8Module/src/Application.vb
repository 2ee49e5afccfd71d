''' <summary>
''' Add-in entry point of the S8 module: syncs S8Module.mda into the setup and registers the S8 test.
''' </summary>
Public Class Application
    Implements Quasi97.iAddin
    ''' <summary>
    ''' The leading backslash lets this be appended straight to AppDataPath, which GetAppDataPath
    ''' builds without a trailing separator.
    ''' </summary>
    Const MYDBASETABLE As String = "\S8Module.mda"
    Const ErrModID As String = "Application: "

    Public Property ModuleID As String = "S8" Implements Quasi97.iAddin.ModuleID
    Public Property ModuleDescr As String = "S8 Test Module" Implements Quasi97.iAddin.ModuleDescr

    Public ReadOnly Property CustomStressSupport As Boolean Implements Quasi97.iAddin.CustomStressSupport
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property QuasiAddIn As Boolean Implements Quasi97.iAddin.QuasiAddIn
        Get
            Return True
        End Get
    End Property

    Public Sub Initialize2(ByRef q As Quasi97.Application) Implements Quasi97.iAddin.Initialize2
        Try
            qst = q
            GetAppDataPath()
            Quasi97.ADOUtils.SynchronizeDatabases(AppDataPath & MYDBASETABLE, qst.QuasiParameters.SetupTmpFileName)
            ' The test class and its control are registered by full type name within assembly
            ' AssyName and keyed by SharedTestID. Dispose uses the same key to unregister.
            qst.QuasiParameters.RegisterTestClassNET(clsS8Test.SharedTestID, AssyName, "S8Module.clsS8Test", My.Resources.S8, "S8Module.ucS8Test")
        Catch ex As Exception
            ExceptionHandler("Initialize2", ex, ErrModID)
        End Try
    End Sub

    Private disposedValue As Boolean
    Public Sub Dispose() Implements Quasi97.iAddin.Dispose
        ' A second Dispose skips unregistering. disposedValue is set even when unregistering
        ' throws, so a failed unregister is not tried again.
        If Not disposedValue Then
            Try
                If qst IsNot Nothing Then qst.QuasiParameters.UnregisterTestClass2(clsS8Test.SharedTestID)
                qst = Nothing
            Catch ex As Exception
                ExceptionHandler("Terminate", ex, ErrModID)
            End Try
        End If
        disposedValue = True
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Left empty; CustomStressSupport reports False.
    ''' </summary>
    Public Sub RunCustomStress(ByVal sM As Quasi97.clsStress.StressMode, ByVal UniqueEventID As Short, ByRef EventParams As String) Implements Quasi97.iAddin.RunCustomStress
    End Sub

    Public Sub ValidateStressParam(ByVal eID As Short, ByRef ParamValue As String, ByRef RetValue As Boolean) Implements Quasi97.iAddin.ValidateStressParam
    End Sub
End Class

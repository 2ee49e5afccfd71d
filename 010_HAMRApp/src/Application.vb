Imports Quasi97

''' <summary>
''' Add-in entry point of HAMRApp: syncs HAMRApp.mda into the setup and registers the IV test.
''' </summary>
Public Class Application
    Implements iAddin
    ''' <summary>
    ''' Appended straight onto AppDataPath, which GetAppDataPath builds without a trailing
    ''' separator, so the leading backslash is needed.
    ''' </summary>
    Const MYDBASETABLE As String = "\HAMRApp.mda"
    Const ErrModID As String = "Application: "

    Public Property ModuleID As String = "HAMR" Implements iAddin.ModuleID
    Public Property ModuleDescr As String = "HAMR Tests" Implements iAddin.ModuleDescr

    Public ReadOnly Property CustomStressSupport As Boolean Implements iAddin.CustomStressSupport
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property QuasiAddIn As Boolean Implements iAddin.QuasiAddIn
        Get
            Return True
        End Get
    End Property

    Public Sub Initialize2(ByRef q As Quasi97.Application) Implements iAddin.Initialize2
        Try
            qst = q
            ' True only when the host handed over a Quasi97 instance.
            QSTEventLog = (qst IsNot Nothing)
            GetAppDataPath()
            ' With q Nothing this line throws, so neither the colors nor the test get set up, and
            ' the exception goes to ExceptionHandler.
            ADOUtils.SynchronizeDatabases(AppDataPath & MYDBASETABLE, qst.QuasiParameters.SetupTmpFileName)
            curhdw = qst.QSTHardware
            ' Fills all eight entries, indexes 0 to 7, of the shared plot palette.
            VividColors(0) = Color.Blue
            VividColors(1) = Color.FromArgb(0, 136, 0)
            VividColors(2) = Color.FromArgb(204, 0, 0)
            VividColors(3) = Color.FromArgb(238, 136, 0)
            VividColors(4) = Color.FromArgb(0, 136, 136)
            VividColors(5) = Color.FromArgb(204, 0, 136)
            VividColors(6) = Color.FromArgb(15, 255, 0)
            VividColors(7) = Color.Black
            ' Registers the IV test under clsIVTest.SharedTestID; Dispose unregisters the same ID.
            qst.QuasiParameters.RegisterTestClassNET(clsIVTest.SharedTestID, AssyTitle, "HAMRApp.clsIVTest", My.Resources.IVTest, "HAMRApp.ucIVTest")
        Catch ex As Exception
            ExceptionHandler("Initialize2", ex, ErrModID)
        End Try
    End Sub

    Private disposedValue As Boolean
    Public Sub Dispose() Implements iAddin.Dispose
        ' Guards the cleanup so a second Dispose call does nothing.
        If Not disposedValue Then
            Try
                curhdw = Nothing
                ' Skipped when Initialize2 never received an instance.
                If qst IsNot Nothing Then qst.QuasiParameters.UnregisterTestClass2(clsIVTest.SharedTestID)
                qst = Nothing
            Catch ex As Exception
                ExceptionHandler("Terminate", ex, ErrModID)
            End Try
        End If
        ' Set outside the Try, so it is set even when the cleanup throws, and a later call will
        ' not retry it.
        disposedValue = True
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub RunCustomStress(ByVal sM As clsStress.StressMode, ByVal UniqueEventID As Short, ByRef EventParams As String) Implements iAddin.RunCustomStress
    End Sub

    Public Sub ValidateStressParam(ByVal eID As Short, ByRef ParamValue As String, ByRef RetValue As Boolean) Implements iAddin.ValidateStressParam
    End Sub
End Class

''' <summary>
''' Required class by Quasi97 used to initialize the test suite.
''' </summary>
Public Class Application
    Implements IDisposable
    Public Property ModuleDescr As String = "Shell Test Suite"
    Public Property ModuleID As String = "ShellTestSuite"
    Private Const MYDBASETABLE As String = "\shelltestsuite.mda"
    Private Const ErrModID As String = "Application: "

    ''' <summary>
    ''' not used
    ''' </summary>
    ReadOnly Property CustomStressSupport As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' must be true in order to Quasi97 to recognizes this file as containing QuasiAddIn
    ''' </summary>
    ReadOnly Property QuasiAddIn As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Sets the reference to Quasi97 to enable access to the hardware such as the
    ''' servo and various instruments.  This sub also registers the various resources
    ''' that are used by the tests, including icons.  It also allows tests to be
    ''' initialized if they are dependant on one another.  Finally it supports the
    ''' synchronization of the module database with the Quasi97 database.
    ''' </summary>
    Public Sub Initialize2(ByRef qs As Quasi97.Application)
        Try
            QST = qs
            ' AppDataPath is empty until this runs, so it must come before RefString is built.
            GetAppDataPath()
            ' AppDataPath has no trailing backslash and MYDBASETABLE starts with one, so the two
            ' join into a valid file path.
            Dim RefString As String = AppDataPath + MYDBASETABLE
            Quasi97.ADOUtils.SynchronizeDatabases(RefString, QST.QuasiParameters.SetupTmpFileName)
            ' Dispose unregisters with the same SharedTestID, so registration and removal must use
            ' the same ID.
            QST.QuasiParameters.RegisterTestClassNET(clsShell.SharedTestID, "ShellTestSuite", "ShellTestSuite.clsShell", My.Resources.shell, "ShellTestSuite.ucTestShell")
        Catch ex As Exception
            ExceptionHandler("Initialize2", ex, ErrModID)
        End Try
    End Sub

#Region " IDisposable Support "
    Protected disposedValue As Boolean
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not disposedValue Then
            If disposing Then
                ' QST is Nothing if Initialize2 never ran or failed before assigning it.
                If QST IsNot Nothing Then QST.QuasiParameters.UnregisterTestClass2(clsShell.SharedTestID)
                QST = Nothing
            End If
        End If
        ' This is set even when disposing is False, so any later call does nothing.
        disposedValue = True
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class

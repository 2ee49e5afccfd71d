Imports Quasi97.ADOUtils
Imports Quasi97.QuasiUtils

Public Class Application
    Implements IDisposable

    ''' <summary>
    ''' The leading backslash is needed because this is appended directly to AppDataPath.
    ''' </summary>
    Private Const MYDBASETABLE As String = "\Electromigration.mda"

    Public Property ModuleDescr As String = "Electromigration Tests"  'module description
    Public Property ModuleID As String = "ElectroApp"


    Public ReadOnly Property QuasiAddIn As Boolean
        Get
            Return True
        End Get
    End Property


    Public ReadOnly Property CustomStressSupport As Boolean
        Get
            Return False       'no custom stress support (csEnabled)
        End Get
    End Property


    Public Sub Initialize2(ByRef q As Object)
        Try
            qst = CType(q, Quasi97.Application)
            GetAppDataPath()

            ' GetAppDataPath must run first so that AppDataPath is set before the database path is
            ' built.
            SynchronizeDatabases(AppDataPath & MYDBASETABLE, qst.QuasiParameters.SetupTmpFileName)            'Microsoft JET Database

            qst.QuasiParameters.RegisterTestClassNET(ElectromigrationTest.SharedtestID, "ElectroApp", "ElectroApp.ElectromigrationTest", My.Resources.Electro, "ElectroApp.ucElectro")   'Register testclass .NET

        Catch ex As Exception
            ' Failures are reported rather than thrown, so a sync failure also skips registering
            ' the test.
            ExceptionHandler(NameOf(Initialize2), ex, ModuleID)
        End Try
    End Sub


#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Skips unregistering when no station was attached, for example if Initialize2
                ' never ran.
                If qst IsNot Nothing Then
                    qst.QuasiParameters.UnregisterTestClass(ElectromigrationTest.SharedtestID)      'Unregister testclass (Add-In)
                    qst = Nothing
                End If
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class

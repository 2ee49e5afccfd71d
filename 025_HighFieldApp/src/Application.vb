Option Explicit On
Imports System.Windows.Forms

Public Class Application
    Implements Quasi97.iAddin

    'Auto Implemented Properties
    Public Property ModuleDescr As String Implements Quasi97.iAddin.ModuleDescr
    Public Property ModuleID As String Implements Quasi97.iAddin.ModuleID

    'Constructor
    Public Sub New()
        'Set ModuleDescr in the class constructor
        ModuleDescr = "High Field Tests"
        ' Used as the module name when errors are reported.
        ModuleID = "HighFieldApp"
    End Sub

    Public ReadOnly Property QuasiAddIn As Boolean Implements Quasi97.iAddin.QuasiAddIn
        Get
            Return True
        End Get
    End Property

    Public Sub Initialize2(ByRef q As Quasi97.Application) Implements Quasi97.iAddin.Initialize2
        Try
            'set main Quasi application variable to global variable for later use
            modMain.qst = q
            'Used for initializing the app in a way different from the Sub Main()
            modMain.GetAppDataPath()
            modMain.gCWAnalysis = New CWAnalysisAdaptor.CWAnalysis
            'synchronize data structure in main DB with counterpart in temp DB used within setup
            Quasi97.ADOUtils.SynchronizeDatabases(AppDataPath + "\HighField.mda", qst.QuasiParameters.SetupTmpFileName)
            'Register this application within our Quasi Application
            modMain.qst.QuasiParameters.RegisterTestClassNET(clsHighField.SharedTestID, "HighFieldApp", "HighFieldApp.clsHighField", My.Resources.HFICO, "HighFieldApp.ucHighField")
        Catch ex As Exception
            ' Errors are reported here and not rethrown, so a failure in any step above skips the
            ' remaining steps and leaves the test unregistered.
            ExceptionHandler(ex, "Initialize", ModuleID)
        End Try
    End Sub

    Public ReadOnly Property CustomStressSupport() As Boolean Implements Quasi97.iAddin.CustomStressSupport
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Left empty because CustomStressSupport returns False.
    ''' </summary>
    Public Sub RunCustomStress(ByVal sM As Quasi97.clsStress.StressMode, ByVal UniqueEventID As Short, ByRef EventParams As String) Implements Quasi97.iAddin.RunCustomStress

    End Sub

    Public Sub ValidateStressParam(ByVal eID As Short, ByRef ParamValue As String, ByRef RetValue As Boolean) Implements Quasi97.iAddin.ValidateStressParam

    End Sub


#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Any call marks the instance disposed, so unregistering runs at most once and only on a
        ' call with disposing True.
        If Not Me.disposedValue Then
            If disposing Then
                'Unregister this application from our Quasi Application
                qst.QuasiParameters.UnregisterTestClass(clsHighField.SharedTestID)
                ' Clear the shared reference only after unregistering, which still goes through
                ' it.
                qst = Nothing
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region


End Class

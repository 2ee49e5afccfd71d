''A requirement of an Add-In (iAddin interface) and Application is that it implements the interface methods in this class.
''The classes of the Add-In can be in other files but only one class in the Add-In can implement the interface methods.
Public Class Application
    Implements Quasi97.iAddin
    Const MYDBASETABLE As String = "\SweepApp.mda"
    Const ErrModID As String = "Application: "

    Public Property ModuleID As String Implements Quasi97.iAddin.ModuleID

    Public Property ModuleDescr As String Implements Quasi97.iAddin.ModuleDescr

    Public Sub New()
        Me.ModuleID = "Sweep"
        Me.ModuleDescr = "Sweep Tests"
    End Sub

    Public Const AssyName As String = "SweepApp"

    ''' <summary>
    ''' With this False, the two stress members below are left empty.
    ''' </summary>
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
            QSTEventLog = (qst IsNot Nothing)
            GetAppDataPath()
            ' MYDBASETABLE carries its own leading backslash and is appended straight onto
            ' AppDataPath, which GetAppDataPath must fill first.
            Quasi97.ADOUtils.SynchronizeDatabases(AppDataPath & MYDBASETABLE, qst.QuasiParameters.SetupTmpFileName)

            curhdw = qst.QSTHardware
            ' Class and panel are passed as qualified name strings, so renaming either type is not
            ' caught at compile time.
            qst.QuasiParameters.RegisterTestClassNET(clsAsymmetryTest.SharedTestID, AssyName, "SweepApp.clsAsymmetryTest", My.Resources.Asym, "SweepApp.ucAsymmet")
            qst.QuasiParameters.RegisterTestClassNET(BiasAngleTest.SharedTestID, AssyName, "SweepApp.BiasAngleTest", My.Resources.BiasAng, "SweepApp.ucBiasAngle")
            qst.QuasiParameters.RegisterTestClassNET(ResistanceDeltaTest.SharedTestID, AssyName, "SweepApp.ResistanceDeltaTest", My.Resources.ResDelta, "SweepApp.ucResDelta")
            qst.QuasiParameters.RegisterTestClassNET(StabilityTest.SharedTestID, AssyName, "SweepApp.StabilityTest", My.Resources.Stab, "SweepApp.ucStability")
            qst.QuasiParameters.RegisterTestClassNET(BreakDownVoltageTest.SharedTestID, AssyName, "SweepApp.BreakDownVoltageTest", My.Resources.brkV, "SweepApp.ucBreakV")

            qst.QuasiParameters.RegisterTestClassNET(clsSRSweep.SharedTestID, AssyName, "SweepApp.clsSRSweep", My.Resources.sr_sweep, "SweepApp.ucSRSweep")
        Catch ex As Exception
            ' A failure here skips every registration after the failing one, so the tests after it
            ' stay unregistered and no error reaches the host.
            ExceptionHandler("Initialize2", ex, ErrModID)
        End Try
    End Sub

    ''We are trying to implement a what I believe is the accepted .NET generic implementation of IDisposable
    ''which requires a protected Dispose(disposing) method to still execute on yet another interface (besides IDisposable), iAddin.Dispose
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                Try
                    ''If you have used any retained stuff in this addin:
                    curhdw = Nothing

                    ' All six IDs registered in Initialize2 must be listed here; the order does
                    ' not have to match.
                    If qst IsNot Nothing Then
                        qst.QuasiParameters.UnregisterTestClass2(clsSRSweep.SharedTestID)
                        qst.QuasiParameters.UnregisterTestClass2(BreakDownVoltageTest.SharedTestID)
                        qst.QuasiParameters.UnregisterTestClass2(clsAsymmetryTest.SharedTestID)
                        qst.QuasiParameters.UnregisterTestClass2(BiasAngleTest.SharedTestID)
                        qst.QuasiParameters.UnregisterTestClass2(ResistanceDeltaTest.SharedTestID)
                        qst.QuasiParameters.UnregisterTestClass2(StabilityTest.SharedTestID)
                    End If
                    qst = Nothing
                Catch ex As Exception
                    ' If an unregister throws, the rest are skipped and qst keeps its reference,
                    ' because the Nothing assignment is never reached.
                    ExceptionHandler("Terminate", ex, ErrModID)
                End Try
            End If
        End If
        ' This is set even when disposing is False, so a later Dispose(True) will not unregister
        ' the tests.
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
    Private disposedValue As Boolean ' To detect redundant calls
    Public Sub Dispose() Implements Quasi97.iAddin.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

    Public Sub RunCustomStress(ByVal sM As Quasi97.clsStress.StressMode, ByVal UniqueEventID As Short, ByRef EventParams As String) Implements Quasi97.iAddin.RunCustomStress

    End Sub

    Public Sub ValidateStressParam(ByVal eID As Short, ByRef ParamValue As String, ByRef RetValue As Boolean) Implements Quasi97.iAddin.ValidateStressParam

    End Sub

End Class

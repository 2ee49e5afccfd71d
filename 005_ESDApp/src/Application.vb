''' <summary>
''' The ESD test module, loaded by clsModules as "ESDApp.Application" from ESDApp.dll. Initialize2
''' merges the module's ESDApp.mda template into the setup file, finds the ESD pulse option and
''' registers the "ESD System Control" test.
''' </summary>
Public Class Application
    Implements Quasi97.iAddin

    Private Const MYDBASETABLE As String = "\ESDApp.mda"

    Public Property ModuleDescr As String = "ESD Tests" Implements Quasi97.iAddin.ModuleDescr

    Public Property ModuleID As String = "ESDApp" Implements Quasi97.iAddin.ModuleID

    Public ReadOnly Property QuasiAddIn As Boolean Implements Quasi97.iAddin.QuasiAddIn
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property CustomStressSupport As Boolean Implements Quasi97.iAddin.CustomStressSupport
        Get
            Return False
        End Get
    End Property

    Public Sub Initialize2(ByRef q As Quasi97.Application) Implements Quasi97.iAddin.Initialize2
        Try
            qst = q
            GetAppDataPath()
            InitHardware()
            Quasi97.ADOUtils.SynchronizeDatabases(AppDataPath & MYDBASETABLE, qst.QuasiParameters.SetupTmpFileName)
            qst.QuasiParameters.RegisterTestClassNET(ESDTest.sharedTestID, AssyName, AssyName & ".ESDTest", My.Resources.ESD, AssyName & ".ucESD")
        Catch ex As Exception
            ExceptionHandler(ex, "Initialize", ModuleID)
        End Try
    End Sub

    ''' <summary>
    ''' The ESD option is the first active hardware option whose device implements iESDOption. With
    ''' none on the hardware list the pulse module is absent: the stand-in, which fires nothing,
    ''' takes its place, and gHardwarePresent stays False.
    ''' </summary>
    Public Sub InitHardware()
        esdOpt = Nothing
        spESDCont = Nothing
        For Each itm As Quasi97.clsOptionManager.ModTableItem In qst.HOptionManager.ModuleList
            Try
                spESDCont = TryCast(itm.hPtr.GetHandle().Hardware, Q97Shared.iESDOption)
            Catch
            End Try
            If spESDCont IsNot Nothing Then
                esdOpt = itm.hPtr
                Exit For
            End If
        Next
        gHardwarePresent = esdOpt IsNot Nothing
        If spESDCont Is Nothing Then spESDCont = New clsNoESDModule
        CurrentHardware = spESDCont.PulseModuleType
    End Sub

    Public Sub RunCustomStress(ByVal sM As Quasi97.clsStress.StressMode, ByVal UniqueEventID As Short, ByRef EventParams As String) Implements Quasi97.iAddin.RunCustomStress
    End Sub

    Public Sub ValidateStressParam(ByVal eID As Short, ByRef ParamValue As String, ByRef RetValue As Boolean) Implements Quasi97.iAddin.ValidateStressParam
    End Sub

    Private disposedValue As Boolean

    Public Sub Dispose() Implements System.IDisposable.Dispose
        If Not disposedValue AndAlso qst IsNot Nothing Then
            qst.QuasiParameters.UnregisterTestClass2(ESDTest.sharedTestID)
            spESDCont = Nothing
            esdOpt = Nothing
            qst = Nothing
        End If
        disposedValue = True
    End Sub
End Class

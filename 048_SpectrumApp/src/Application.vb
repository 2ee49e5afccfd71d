' Plugs the spectrum tests into the Quasi97 host application. Initialize2 stores the host object
' in the shared qst, syncs this module's database with the host's setup temp file, caches the
' host's board parameter objects and registers the AC and DC spectrum test classes with their
' icons and screen types. Dispose reverses the registration and drops those references, so it
' depends on Initialize2 having run first. The stress members report no custom stress support and
' do nothing.
Imports Quasi97

Public Class Application : Implements IDisposable

    Public AssyName As String = "SpectrumApp"
    ''' <summary>
    ''' Appended straight to AppDataPath, so it carries the leading backslash that separates folder
    ''' and file name.
    ''' </summary>
    Private Const MYDBASETABLE As String = "\SpectrumApp.mda"
    Public ReadOnly Property QuasiAddIn() As Boolean
        Get
            Return True
        End Get
    End Property

    Private _ModuleDescr As String = "Spectrum"
    Public Property ModuleDescr() As String
        Get
            Return _ModuleDescr
        End Get
        Set(ByVal value As String)
            _ModuleDescr = value
        End Set
    End Property

    Private _ModuleID As String = "SpectrumApp"
    Public Property ModuleID() As String
        Get
            Return _ModuleID
        End Get
        Set(ByVal value As String)
            _ModuleID = value
        End Set
    End Property


    Public Sub Initialize2(ByRef q As Quasi97.Application)
        ' Any failure is reported once under ModuleID and every later step is skipped, so a failed
        ' database sync leaves both tests unregistered.
        Try

            ReadIOHoldOffTime()

            VividColors(0) = Color.DarkBlue
            VividColors(1) = Color.FromArgb(0, 136, 0)
            VividColors(2) = Color.FromArgb(204, 0, 0)
            VividColors(3) = Color.FromArgb(238, 136, 0)
            VividColors(4) = Color.FromArgb(0, 136, 136)
            VividColors(5) = Color.FromArgb(204, 0, 136)
            VividColors(6) = Color.FromArgb(15, 255, 0)
            VividColors(7) = Color.Black

            ' Must be assigned before the sync and board lookups below, which read the host
            ' through qst.
            qst = q

            GetAppDataPath()
            ADOUtils.SynchronizeDatabases(AppDataPath & MYDBASETABLE, qst.QuasiParameters.SetupTmpFileName)

            UnivInterf = qst.UniversalBoardParameters
            Popcrn = qst.PopBoardParameters
            Synth = qst.SynthBoardParameters
            ' The filter labels the AC test's Filter parameter shows, also when it runs before its screen opens.
            InitFilterCMB(Nothing)

            ' Each test is registered under its SharedTestID, the same key Dispose passes to
            ' UnregisterTestClass; the class and screen names are qualified with AssyName.
            qst.QuasiParameters.RegisterTestClassNET(clsACSpectrum.SharedTestID, AssyName, AssyName & ".clsACSpectrum", My.Resources.acSpect, AssyName & ".ucACSpect")
            qst.QuasiParameters.RegisterTestClassNET(clsDCSpectrum.SharedTestID, AssyName, AssyName & ".clsDCSpectrum", My.Resources.dcSpect, AssyName & ".ucDCSpect")
        Catch ex As Exception
            ExceptionHandler("SpectrumApp:Initialize", ex, ModuleID)
        End Try
    End Sub


#Region " IDisposable Support "

    Private disposedValue As Boolean

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not disposedValue Then
            If disposing Then
                ' Release any class level objects here
                qst.QuasiParameters.UnregisterTestClass(clsACSpectrum.SharedTestID)
                qst.QuasiParameters.UnregisterTestClass(clsDCSpectrum.SharedTestID)
                UnivInterf = Nothing
                Popcrn = Nothing
                qst = Nothing
            End If
        End If
        ' Set outside the disposing check, so any later Dispose call skips the unregistering
        ' entirely.
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#Region " Add custom teststress procedures "
    Public ReadOnly Property CustomStressSupport() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Sub RunCustomStress(ByVal sM As Quasi97.clsStress.StressMode, ByVal UniqueEventID As Short, ByRef EventParams As String)
    End Sub

    Public Sub ValidateStressParam(ByVal eID As Short, ByRef ParamValue As String, ByRef RetValue As Boolean)
    End Sub

#End Region
End Class
